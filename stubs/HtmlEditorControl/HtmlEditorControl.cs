// Stand-in for the HtmlEditor control of Microsoft.ConsultingServices.HtmlEditor, which cannot
// be had here (it hosts Internet Explorer's editing engine, a host program Mono lacks). It
// holds the HTML the program sets and returns it: the HTML source is edited in a text box,
// with a toolbar that tags the selection. InnerText is the text of the HTML without its tags.
// Only the members that the program calls are here.
using System;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Net;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace Microsoft.ConsultingServices.HtmlEditor
{
    /// <summary>An editor of an HTML document.</summary>
    public class HtmlEditorControl : UserControl
    {
        private static readonly Regex Hidden = new Regex(@"<(script|style|head)\b.*?</\1\s*>", RegexOptions.IgnoreCase | RegexOptions.Singleline | RegexOptions.Compiled);
        private static readonly Regex Breaks = new Regex(@"<(br|/p|/div|/tr|/li|/h[1-6])\b[^>]*>", RegexOptions.IgnoreCase | RegexOptions.Compiled);
        private static readonly Regex Tags = new Regex(@"<[^>]*>", RegexOptions.Compiled);

        private readonly TextBox source;
        private readonly ToolStrip toolbar;

        public HtmlEditorControl()
        {
            source = new TextBox
            {
                Multiline = true,
                ScrollBars = ScrollBars.Both,
                WordWrap = true,
                AcceptsTab = true,
                AcceptsReturn = true,
                Dock = DockStyle.Fill
            };
            // The keys typed in the editor are the control's own (its KeyDown), as the program handles them there.
            source.KeyDown += (sender, e) => OnKeyDown(e);
            toolbar = new ToolStrip { Dock = DockStyle.Top, GripStyle = ToolStripGripStyle.Hidden };
            AddTagButton("B", "b", FontStyle.Bold);
            AddTagButton("I", "i", FontStyle.Italic);
            AddTagButton("U", "u", FontStyle.Underline);
            Controls.Add(source);
            Controls.Add(toolbar);
        }

        private void AddTagButton(string text, string tag, FontStyle style)
        {
            var button = new ToolStripButton(text) { ToolTipText = "<" + tag + ">" };
            button.Font = new Font(button.Font, style);
            button.Click += (sender, e) => SelectedHtml = "<" + tag + ">" + source.SelectedText + "</" + tag + ">";
            toolbar.Items.Add(button);
        }

        /// <summary>The HTML of the document.</summary>
        public string InnerHtml
        {
            get { return source.Text; }
            set { source.Text = value ?? ""; }
        }

        /// <summary>The text of the document without its markup; setting it makes a document of that plain text.</summary>
        public string InnerText
        {
            get
            {
                var text = Hidden.Replace(source.Text, "");
                text = Breaks.Replace(text, m => m.Value + Environment.NewLine);
                return WebUtility.HtmlDecode(Tags.Replace(text, "")).Trim();
            }
            set
            {
                source.Text = WebUtility.HtmlEncode(value ?? "").Replace("\r\n", "\n").Replace("\n", "<br>" + Environment.NewLine);
            }
        }

        /// <summary>Replaces the selection with the HTML.</summary>
        public string SelectedHtml
        {
            get { return source.SelectedText; }
            set { source.SelectedText = value ?? ""; }
        }

        public bool ReadOnly
        {
            get { return source.ReadOnly; }
            set
            {
                source.ReadOnly = value;
                toolbar.Enabled = !value;
            }
        }

        public bool ToolbarVisible
        {
            get { return toolbar.Visible; }
            set { toolbar.Visible = value; }
        }

        /// <summary>The edge the toolbar sits on.</summary>
        public DockStyle ToolbarDock
        {
            get { return toolbar.Dock; }
            set
            {
                toolbar.Dock = value;
                toolbar.LayoutStyle = value == DockStyle.Left || value == DockStyle.Right ? ToolStripLayoutStyle.VerticalStackWithOverflow : ToolStripLayoutStyle.HorizontalStackWithOverflow;
            }
        }

        /// <summary>Opens the HTML file.</summary>
        public void LoadFromFile(string path)
        {
            InnerHtml = File.ReadAllText(path);
        }

        /// <summary>Prints the document's text, after the user picked the printer.</summary>
        public void DocumentPrint()
        {
            using (var document = new PrintDocument())
            using (var dialog = new PrintDialog { Document = document, UseEXDialog = true })
            {
                if (dialog.ShowDialog(this) != DialogResult.OK)
                    return;
                var remaining = InnerText;
                document.PrintPage += (sender, e) =>
                {
                    int characters, lines;
                    e.Graphics.MeasureString(remaining, Font, e.MarginBounds.Size, StringFormat.GenericTypographic, out characters, out lines);
                    e.Graphics.DrawString(remaining, Font, Brushes.Black, e.MarginBounds, StringFormat.GenericTypographic);
                    remaining = remaining.Substring(Math.Min(characters, remaining.Length));
                    e.HasMorePages = remaining.Length > 0 && characters > 0;
                };
                document.Print();
            }
        }
    }
}
