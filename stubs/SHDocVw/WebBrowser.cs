// Stand-in for Internet Explorer's browser control (the ActiveX wrapper AxSHDocVw.AxWebBrowser
// and the SHDocVw command enums), which cannot be had here: IE is a host program that Mono
// lacks. AxWebBrowser is a plain control that holds the page it navigates to (a file, or what
// an http(s) address returns) and shows its text; it keeps a back/forward history, runs the
// copy, save, print and page-setup commands on that page, and raises NavigateComplete2 and
// ReadyStateComplete when a page has arrived. Only the members that the program calls are here.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Net;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using SHDocVw;

namespace SHDocVw
{
    /// <summary>The standard commands of a document (values as in OLE).</summary>
    public enum OLECMDID
    {
        OLECMDID_SAVEAS = 4,
        OLECMDID_PRINT = 6,
        OLECMDID_PRINTPREVIEW = 7,
        OLECMDID_PAGESETUP = 8,
        OLECMDID_PROPERTIES = 10,
        OLECMDID_CUT = 11,
        OLECMDID_COPY = 12
    }

    /// <summary>Whether a command asks the user (values as in OLE).</summary>
    public enum OLECMDEXECOPT
    {
        OLECMDEXECOPT_DODEFAULT = 0,
        OLECMDEXECOPT_PROMPTUSER = 1,
        OLECMDEXECOPT_DONTPROMPTUSER = 2
    }
}

namespace Interop
{
    /// <summary>The browser's types came in the interop assembly Interop.SHDocVw; three files import the namespace
    /// Interop and use nothing of it, which Visual Basic allows only while a public namespace of that name exists.</summary>
    public static class SHDocVwInterop
    {
    }
}

namespace AxSHDocVw
{
    /// <summary>Arguments of <see cref="AxWebBrowser.NavigateComplete2"/>.</summary>
    public class DWebBrowserEvents2_NavigateComplete2Event : EventArgs
    {
        public DWebBrowserEvents2_NavigateComplete2Event(object pDisp, object uRL)
        {
            this.pDisp = pDisp;
            this.uRL = uRL;
        }

        /// <summary>The browser that navigated.</summary>
        public object pDisp;

        /// <summary>The address it navigated to.</summary>
        public object uRL;
    }

    public delegate void DWebBrowserEvents2_NavigateComplete2EventHandler(object sender, DWebBrowserEvents2_NavigateComplete2Event e);

    /// <summary>A browser control: it holds and shows the page at <see cref="LocationURL"/>.</summary>
    public class AxWebBrowser : UserControl, ISupportInitialize
    {
        private const string HomePage = "about:blank";
        private static readonly Regex Hidden = new Regex(@"<(script|style|head)\b.*?</\1\s*>", RegexOptions.IgnoreCase | RegexOptions.Singleline | RegexOptions.Compiled);
        private static readonly Regex Breaks = new Regex(@"<(br|/p|/div|/tr|/li|/h[1-6])\b[^>]*>", RegexOptions.IgnoreCase | RegexOptions.Compiled);
        private static readonly Regex Tags = new Regex(@"<[^>]*>", RegexOptions.Compiled);

        private readonly TextBox view = new TextBox { Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both, Dock = DockStyle.Fill, BackColor = SystemColors.Window };
        private readonly List<string> history = new List<string>();
        private int current = -1;
        private WebClient download;
        private PageSettings pageSettings = new PageSettings();

        /// <summary>After a page has arrived.</summary>
        public event DWebBrowserEvents2_NavigateComplete2EventHandler NavigateComplete2;

        /// <summary>After a page has arrived and is shown.</summary>
        public event EventHandler ReadyStateComplete;

        public AxWebBrowser()
        {
            Controls.Add(view);
        }

        /// <summary>The saved state of the ActiveX control (kept as given; nothing here reads it).</summary>
        public AxHost.State OcxState { get; set; }

        /// <summary>The address of the page.</summary>
        public string LocationURL { get; private set; } = "";

        /// <summary>The page's HTML.</summary>
        internal string Source { get; private set; } = "";

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }

        public void Navigate(string url)
        {
            Go(url, true);
        }

        /// <summary>Navigates to the address; the other arguments (flags, target frame, post data, headers) are not used.</summary>
        public void Navigate2(object url, object flags, object targetFrameName, object postData, object headers)
        {
            Go(Convert.ToString(url), true);
        }

        public void GoBack()
        {
            if (current > 0)
                Go(history[--current], false);
        }

        public void GoForward()
        {
            if (current < history.Count - 1)
                Go(history[++current], false);
        }

        public void GoHome()
        {
            Go(HomePage, true);
        }

        /// <summary>Stops a download in progress.</summary>
        public void Stop()
        {
            if (download != null)
                download.CancelAsync();
        }

        /// <summary>Runs a command on the page: copy (or cut) its text, save it, print, preview, set up the page, show its properties.</summary>
        public void ExecWB(OLECMDID command, OLECMDEXECOPT option)
        {
            switch (command)
            {
                case OLECMDID.OLECMDID_COPY:
                case OLECMDID.OLECMDID_CUT:
                    var text = view.SelectionLength > 0 ? view.SelectedText : view.Text;
                    if (text.Length > 0)
                        Clipboard.SetText(text);
                    break;
                case OLECMDID.OLECMDID_SAVEAS:
                    using (var dialog = new SaveFileDialog { Filter = "Web page (*.htm;*.html)|*.htm;*.html|All files (*.*)|*.*", FileName = Path.GetFileName(new Uri(Absolute(LocationURL)).LocalPath) })
                    {
                        if (dialog.ShowDialog(this) == DialogResult.OK)
                            File.WriteAllText(dialog.FileName, Source);
                    }
                    break;
                case OLECMDID.OLECMDID_PRINT:
                    using (var document = NewPrintDocument())
                    using (var dialog = new PrintDialog { Document = document, UseEXDialog = true })
                    {
                        if (option == OLECMDEXECOPT.OLECMDEXECOPT_DONTPROMPTUSER || dialog.ShowDialog(this) == DialogResult.OK)
                            document.Print();
                    }
                    break;
                case OLECMDID.OLECMDID_PRINTPREVIEW:
                    using (var document = NewPrintDocument())
                    using (var dialog = new PrintPreviewDialog { Document = document })
                        dialog.ShowDialog(this);
                    break;
                case OLECMDID.OLECMDID_PAGESETUP:
                    using (var dialog = new PageSetupDialog { PageSettings = pageSettings })
                    {
                        if (dialog.ShowDialog(this) == DialogResult.OK)
                            pageSettings = dialog.PageSettings;
                    }
                    break;
                case OLECMDID.OLECMDID_PROPERTIES:
                    MessageBox.Show(this, "Address: " + LocationURL + Environment.NewLine + "Size: " + Source.Length + " characters", "Properties");
                    break;
            }
        }

        private PrintDocument NewPrintDocument()
        {
            var document = new PrintDocument { DocumentName = LocationURL, DefaultPageSettings = pageSettings };
            var remaining = view.Text;
            document.PrintPage += (sender, e) =>
            {
                int characters, lines;
                e.Graphics.MeasureString(remaining, Font, e.MarginBounds.Size, StringFormat.GenericTypographic, out characters, out lines);
                e.Graphics.DrawString(remaining, Font, Brushes.Black, e.MarginBounds, StringFormat.GenericTypographic);
                remaining = remaining.Substring(Math.Min(characters, remaining.Length));
                e.HasMorePages = remaining.Length > 0 && characters > 0;
            };
            return document;
        }

        /// <summary>An address as a URI: a path of this machine becomes a file URI.</summary>
        private static string Absolute(string url)
        {
            Uri uri;
            if (Uri.TryCreate(url, UriKind.Absolute, out uri))
                return uri.AbsoluteUri;
            if (File.Exists(url))
                return new Uri(Path.GetFullPath(url)).AbsoluteUri;
            return "http://" + url;
        }

        private void Go(string url, bool remember)
        {
            Stop();
            var address = string.IsNullOrEmpty(url) || url == HomePage ? HomePage : Absolute(url.Trim());
            if (remember)
            {
                history.RemoveRange(current + 1, history.Count - current - 1);
                history.Add(address);
                current = history.Count - 1;
            }
            LocationURL = address;
            var uri = address == HomePage ? null : new Uri(address);
            if (uri == null)
            {
                Show(address, "");
            }
            else if (uri.IsFile)
            {
                Show(address, File.Exists(uri.LocalPath) ? File.ReadAllText(uri.LocalPath) : "The page " + uri.LocalPath + " was not found.");
            }
            else
            {
                view.Text = "Loading " + address + " …";
                download = new WebClient();
                download.DownloadStringCompleted += (sender, e) =>
                {
                    if (e.Cancelled || LocationURL != address)
                        return;
                    Show(address, e.Error == null ? e.Result : "The page " + address + " cannot be shown: " + e.Error.Message);
                };
                download.DownloadStringAsync(uri);
            }
        }

        private void Show(string address, string html)
        {
            Source = html;
            var text = Hidden.Replace(html, "");
            text = Breaks.Replace(text, m => m.Value + Environment.NewLine);
            view.Text = WebUtility.HtmlDecode(Tags.Replace(text, "")).Replace("\r\n", "\n").Replace("\n", Environment.NewLine).Trim();
            NavigateComplete2?.Invoke(this, new DWebBrowserEvents2_NavigateComplete2Event(this, address));
            ReadyStateComplete?.Invoke(this, EventArgs.Empty);
        }
    }
}
