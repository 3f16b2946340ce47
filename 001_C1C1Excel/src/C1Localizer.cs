using System;

namespace C1.Util.Localization
{
	/// <summary>
	/// Looks up the text of a message in the user's language, by its English text. No
	/// translated texts ship with the library, so every message is shown in English.
	/// </summary>
	internal static class C1Localizer
	{
		internal static string GetString(string text)
		{
			return text;
		}
	}
}
