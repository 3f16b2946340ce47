// Part of the stand-ins that write PDF through PDFsharp (PDFCreatorPilot2 here; the report
// stand-in C1.Win.C1Report compiles this same file). PDFsharp reads font files through Windows'
// GDI, which Mono lacks, so off Windows this resolver hands it the TrueType files of the machine
// (/usr/share/fonts and the like). A family that is not installed, such as Arial or Times New
// Roman, gets the installed family of the same kind (Liberation, DejaVu, FreeFont, Noto).
using System;
using System.Collections.Generic;
using System.IO;
using PdfSharp.Fonts;

namespace PdfSharpFonts
{
	internal class SystemFontResolver : IFontResolver
	{
		private static readonly object installLock = new object();

		private static readonly string[] sansFamilies = { "liberationsans", "dejavusans", "freesans", "notosans" };
		private static readonly string[] serifFamilies = { "liberationserif", "dejavuserif", "freeserif", "notoserif" };
		private static readonly string[] monoFamilies = { "liberationmono", "dejavusansmono", "freemono", "notosansmono" };

		// Font file names (lower case, no extension) to their paths.
		private readonly Dictionary<string, string> fontFiles = new Dictionary<string, string>();

		/// <summary>
		/// Sets this resolver as PDFsharp's font resolver unless one is set already (the other stand-in
		/// may have set its copy) or the machine is Windows, where PDFsharp finds the fonts itself.
		/// </summary>
		public static void Install()
		{
			if (Environment.OSVersion.Platform != PlatformID.Unix && Environment.OSVersion.Platform != PlatformID.MacOSX)
				return;
			lock (installLock)
			{
				if (GlobalFontSettings.FontResolver == null)
					GlobalFontSettings.FontResolver = new SystemFontResolver();
			}
		}

		private SystemFontResolver()
		{
			string home = Environment.GetFolderPath(Environment.SpecialFolder.Personal);
			string[] folders = { "/usr/share/fonts", "/usr/local/share/fonts", "/Library/Fonts", "/System/Library/Fonts",
				Path.Combine(home, ".fonts"), Path.Combine(home, ".local/share/fonts") };
			foreach (string folder in folders)
			{
				if (!Directory.Exists(folder))
					continue;
				foreach (string file in Directory.GetFiles(folder, "*.ttf", SearchOption.AllDirectories))
				{
					string key = Path.GetFileNameWithoutExtension(file).ToLowerInvariant();
					if (!fontFiles.ContainsKey(key))
						fontFiles.Add(key, file);
				}
			}
		}

		public FontResolverInfo ResolveTypeface(string familyName, bool isBold, bool isItalic)
		{
			foreach (string family in Candidates(familyName))
			{
				string file = FindStyle(family, isBold, isItalic);
				if (file != null)
					return new FontResolverInfo(file);
				file = FindStyle(family, false, false);
				if (file != null)
					return new FontResolverInfo(file, isBold, isItalic);
			}
			foreach (string file in fontFiles.Values)
				return new FontResolverInfo(file, isBold, isItalic);
			return null;
		}

		public byte[] GetFont(string faceName)
		{
			return File.ReadAllBytes(faceName);
		}

		private static IEnumerable<string> Candidates(string familyName)
		{
			string name = (familyName ?? "").Replace(" ", "").ToLowerInvariant();
			yield return name;
			string[] kind = sansFamilies;
			if (name.Contains("mono") || name.Contains("courier") || name.Contains("consol") || name.Contains("console"))
				kind = monoFamilies;
			else if ((name.Contains("serif") && !name.Contains("sans")) || name.Contains("times") || name.Contains("georgia") || name.Contains("garamond") || name.Contains("roman"))
				kind = serifFamilies;
			foreach (string family in kind)
				yield return family;
		}

		private string FindStyle(string family, bool bold, bool italic)
		{
			string[] suffixes;
			if (bold && italic)
				suffixes = new[] { "bolditalic", "boldoblique" };
			else if (bold)
				suffixes = new[] { "bold" };
			else if (italic)
				suffixes = new[] { "italic", "oblique" };
			else
				suffixes = new[] { "", "regular", "book", "roman" };
			foreach (string suffix in suffixes)
			{
				string file;
				if (fontFiles.TryGetValue(family + "-" + suffix, out file) || fontFiles.TryGetValue(family + suffix, out file))
					return file;
			}
			return null;
		}
	}
}
