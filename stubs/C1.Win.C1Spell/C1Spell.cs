// Stand-in for ComponentOne's C1Spell library (a spell checker), which cannot be had here.
// It checks the words of a text box against the word lists the program names: the main
// dictionary file and the custom dictionary files (plain text, one word a line; a relative
// name is looked up beside the program). For each unknown word a dialog offers the words of
// the dictionaries one edit away and lets the user change, ignore or add the word.
// Only the members that the program calls are here.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace C1.Win.C1Spell
{
    /// <summary>How the spelling dialog looks.</summary>
    public class DialogProp
    {
        internal DialogProp()
        {
        }

        public Font Font { get; set; }

        public Point Location { get; set; }

        public string Title { get; set; } = "Spelling";
    }

    /// <summary>Checks the spelling of a text box's words against dictionary files.</summary>
    public class C1Spell : Component
    {
        private static readonly Regex WordPattern = new Regex(@"[A-Za-z]+(?:'[A-Za-z]+)*", RegexOptions.Compiled);

        public C1Spell()
        {
        }

        public C1Spell(IContainer container) : this()
        {
            container.Add(this);
        }

        /// <summary>The main word list (one word a line).</summary>
        public string MainDictFile { get; set; } = "";

        /// <summary>Further word lists; the first one takes the words the user adds.</summary>
        public string[] CustomDictFiles { get; set; } = new string[0];

        /// <summary>Whether words the user adds go to the first custom word list without asking.</summary>
        public bool ForceWordToCustomDict { get; set; }

        /// <summary>The word the user last typed in the dialog as a change.</summary>
        public string DialogChangedWord { get; set; } = "";

        public DialogProp DialogProp { get; } = new DialogProp();

        public Color UnderlineColor { get; set; } = Color.Red;

        public int IntegerTag { get; set; }

        public object Tag { get; set; }

        /// <summary>The number of unknown words the last check reported.</summary>
        public int BadWordCount { get; private set; }

        /// <summary>Checks the words of the text box, letting the user fix each unknown one; returns the number of unknown words reported.</summary>
        public int CheckControl(TextBoxBase textBox)
        {
            var words = LoadWords();
            var ignored = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            BadWordCount = 0;
            int position = 0;
            while (true)
            {
                var match = WordPattern.Match(textBox.Text, position);
                if (!match.Success)
                    break;
                string word = match.Value;
                position = match.Index + match.Length;
                if (words.Contains(word) || ignored.Contains(word))
                    continue;
                BadWordCount++;
                textBox.Select(match.Index, match.Length);
                textBox.ScrollToCaret();
                string replacement;
                var answer = AskUser(word, Suggestions(word, words), out replacement);
                if (answer == DialogResult.Cancel)
                    break;
                if (answer == DialogResult.Ignore)
                {
                    ignored.Add(word);
                }
                else if (answer == DialogResult.Retry)
                {
                    AddToCustomDictionary(word);
                    words.Add(word);
                }
                else if (answer == DialogResult.OK && replacement.Length > 0 && replacement != word)
                {
                    DialogChangedWord = replacement;
                    textBox.SelectedText = replacement;
                    position = match.Index + replacement.Length;
                }
            }
            return BadWordCount;
        }

        private HashSet<string> LoadWords()
        {
            var words = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            foreach (var line in File.ReadAllLines(Resolve(MainDictFile)))
                words.Add(line.Trim());
            foreach (var file in CustomDictFiles ?? new string[0])
            {
                var path = Resolve(file);
                if (File.Exists(path))
                {
                    foreach (var line in File.ReadAllLines(path))
                        words.Add(line.Trim());
                }
            }
            words.Remove("");
            return words;
        }

        private static string Resolve(string file)
        {
            if (string.IsNullOrEmpty(file))
                throw new FileNotFoundException("No main dictionary file is set.");
            return Path.IsPathRooted(file) ? file : Path.Combine(Application.StartupPath, file);
        }

        private void AddToCustomDictionary(string word)
        {
            if (CustomDictFiles == null || CustomDictFiles.Length == 0)
                return;
            if (!ForceWordToCustomDict && MessageBox.Show("Add \"" + word + "\" to " + CustomDictFiles[0] + "?", DialogProp.Title, MessageBoxButtons.YesNo) != DialogResult.Yes)
                return;
            File.AppendAllText(Resolve(CustomDictFiles[0]), word + Environment.NewLine);
        }

        /// <summary>The dictionary words one deletion, transposition, change or insertion away from the word.</summary>
        private static List<string> Suggestions(string word, HashSet<string> words)
        {
            var lower = word.ToLowerInvariant();
            var candidates = new List<string>();
            const string letters = "abcdefghijklmnopqrstuvwxyz'";
            for (int i = 0; i <= lower.Length; i++)
            {
                if (i < lower.Length)
                    candidates.Add(lower.Remove(i, 1));
                if (i < lower.Length - 1)
                    candidates.Add(lower.Substring(0, i) + lower[i + 1] + lower[i] + lower.Substring(i + 2));
                foreach (char c in letters)
                {
                    if (i < lower.Length)
                        candidates.Add(lower.Substring(0, i) + c + lower.Substring(i + 1));
                    candidates.Add(lower.Insert(i, c.ToString()));
                }
            }
            return candidates.Where(words.Contains).Distinct().Take(10).ToList();
        }

        /// <summary>Shows the unknown word; OK = change to <paramref name="replacement"/>, Ignore, Retry = add, Cancel = stop.</summary>
        private DialogResult AskUser(string word, List<string> suggestions, out string replacement)
        {
            using (var dialog = new Form())
            {
                dialog.Text = DialogProp.Title;
                dialog.FormBorderStyle = FormBorderStyle.FixedDialog;
                dialog.MinimizeBox = false;
                dialog.MaximizeBox = false;
                dialog.ClientSize = new Size(360, 200);
                if (DialogProp.Font != null)
                    dialog.Font = DialogProp.Font;
                if (DialogProp.Location != Point.Empty)
                {
                    dialog.StartPosition = FormStartPosition.Manual;
                    dialog.Location = DialogProp.Location;
                }
                else
                {
                    dialog.StartPosition = FormStartPosition.CenterScreen;
                }
                var label = new Label { Text = "Not in dictionary: " + word, Location = new Point(10, 10), AutoSize = true };
                var change = new TextBox { Text = suggestions.FirstOrDefault() ?? word, Location = new Point(10, 35), Width = 230 };
                var list = new ListBox { Location = new Point(10, 65), Size = new Size(230, 125) };
                list.Items.AddRange(suggestions.Cast<object>().ToArray());
                list.SelectedIndexChanged += (sender, e) => { if (list.SelectedItem != null) change.Text = (string)list.SelectedItem; };
                var buttons = new[]
                {
                    new Button { Text = "Change", DialogResult = DialogResult.OK },
                    new Button { Text = "Ignore", DialogResult = DialogResult.Ignore },
                    new Button { Text = "Add", DialogResult = DialogResult.Retry },
                    new Button { Text = "Cancel", DialogResult = DialogResult.Cancel }
                };
                for (int i = 0; i < buttons.Length; i++)
                {
                    buttons[i].Location = new Point(255, 35 + i * 35);
                    buttons[i].Width = 95;
                }
                dialog.Controls.Add(label);
                dialog.Controls.Add(change);
                dialog.Controls.Add(list);
                dialog.Controls.AddRange(buttons);
                dialog.AcceptButton = buttons[0];
                dialog.CancelButton = buttons[3];
                var result = dialog.ShowDialog();
                replacement = change.Text.Trim();
                return result;
            }
        }
    }
}
