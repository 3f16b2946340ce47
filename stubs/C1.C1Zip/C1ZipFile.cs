// Stand-in for the C1Zip library (C1.C1Zip), a licensed library that cannot be had here. The
// database backup (globalClass.ShowBackupFolder) creates a zip file and adds each file of the data
// folder to it. It hands on to .NET's System.IO.Compression.
using System;
using System.IO;
using System.IO.Compression;

namespace C1.C1Zip
{
	public class C1ZipFile
	{
		public C1ZipFile()
		{
			Entries = new C1ZipEntryCollection(this);
		}

		/// <summary>The zip file's path, from Create.</summary>
		internal string FileName { get; private set; }

		public C1ZipEntryCollection Entries { get; private set; }

		/// <summary>Makes an empty zip file at fileName (replacing one that is there) and works on it.</summary>
		public void Create(string fileName)
		{
			using (FileStream stream = File.Create(fileName))
			using (ZipArchive archive = new ZipArchive(stream, ZipArchiveMode.Create))
			{
			}
			FileName = Path.GetFullPath(fileName);
		}
	}

	public class C1ZipEntryCollection
	{
		private readonly C1ZipFile zipFile;

		internal C1ZipEntryCollection(C1ZipFile zipFile)
		{
			this.zipFile = zipFile;
		}

		/// <summary>Compresses the file into the zip under its file name, replacing an entry of that name.</summary>
		public void Add(string fileName)
		{
			if (zipFile.FileName == null)
				throw new InvalidOperationException("No zip file is open; call Create first.");
			if (string.Equals(Path.GetFullPath(fileName), zipFile.FileName, StringComparison.OrdinalIgnoreCase))
				throw new IOException("A zip file cannot be added to itself: " + fileName);
			string entryName = Path.GetFileName(fileName);
			using (ZipArchive archive = ZipFile.Open(zipFile.FileName, ZipArchiveMode.Update))
			{
				ZipArchiveEntry existing = archive.GetEntry(entryName);
				if (existing != null)
					existing.Delete();
				archive.CreateEntryFromFile(fileName, entryName);
			}
		}
	}
}
