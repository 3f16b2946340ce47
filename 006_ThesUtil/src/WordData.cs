/*
 * Holds one word and a file offset assigned while the word strings are written. For headword
 * entries it also holds that line's words, headword first; Col is null in the all-words list.
 */
using System.Collections.Specialized;

namespace ThesUtil {
	public class WordData {

		private string word;
		private int position;
		private StringCollection col;

		public WordData( string w, int pos, StringCollection c ) {
			word = w;
			position = pos;
			col = c;
		}

		public string Word {
			get { return word; }
			set { word = value; }
		}

		public int Position {
			get { return position; }
			set { position = value; }
		}

		public StringCollection Col {
			get { return col; }
		}
	}
}
