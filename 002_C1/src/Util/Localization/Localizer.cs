namespace C1.Util.Localization {
	using System.Collections;
	using System.Globalization;
	/// <summary>
	/// Translates messages, keyed by their English text, into the current culture's language from
	/// the tables CultureStrings fills; a text with no entry comes back unchanged.
	/// </summary>
	internal class Localizer {
		/// <summary>
		/// The messages table of each culture met so far, by culture name.
		/// </summary>
		private static Hashtable _messagesByCulture = new Hashtable();

		internal static string GetString(string key) {
			Hashtable messages;
			lock(_messagesByCulture) {
				string cultureName = CultureInfo.CurrentCulture.Name;
				messages = (Hashtable)_messagesByCulture[cultureName];
				if(messages == null) {
					messages = new Hashtable();
					CultureStrings.LoadForCurrentCulture(new Hashtable(),new Hashtable(),messages,new Hashtable());
					_messagesByCulture.Add(cultureName,messages);
				}
			}
			string text = (string)messages[key];
			return text != null ? text : key;
		}
	}
}
