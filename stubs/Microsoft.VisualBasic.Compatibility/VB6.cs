// Stand-in for Visual Basic's VB6 compatibility library (Microsoft.VisualBasic.Compatibility),
// which Mono does not have at run time: an assembly of the same name that the program
// references in its place. DriveListBox lists the drives (mount points) of this machine,
// DirListBox the folders of its Path, and FixedLengthString keeps a string at a fixed length.
// Only the members that the program calls are here.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace Microsoft.VisualBasic.Compatibility.VB6
{
    /// <summary>A string that is always <c>length</c> characters long: shorter values are padded with spaces, longer ones cut.</summary>
    public class FixedLengthString
    {
        private readonly int length;
        private string value;

        public FixedLengthString(int length)
        {
            this.length = length;
            value = new string(' ', length);
        }

        public string Value
        {
            get { return value; }
            set
            {
                var text = value ?? "";
                this.value = text.Length >= length ? text.Substring(0, length) : text.PadRight(length);
            }
        }

        public override string ToString()
        {
            return value;
        }
    }

    /// <summary>The drives of this machine.</summary>
    internal static class Drives
    {
        internal static List<string> Names()
        {
            return DriveInfo.GetDrives().Select(d => d.Name).ToList();
        }

        /// <summary>The drive a path lies on: the longest drive name that begins it; Nothing if none.</summary>
        internal static string Of(string path)
        {
            var comparison = Path.DirectorySeparatorChar == '\\' ? StringComparison.OrdinalIgnoreCase : StringComparison.Ordinal;
            return Names().Where(name => path.StartsWith(name, comparison) || path.TrimEnd(Path.DirectorySeparatorChar) == name.TrimEnd(Path.DirectorySeparatorChar))
                .OrderByDescending(name => name.Length).FirstOrDefault();
        }
    }

    /// <summary>A drop-down list of the drives; Drive is the chosen one.</summary>
    public class DriveListBox : ComboBox
    {
        public DriveListBox()
        {
            DropDownStyle = ComboBoxStyle.DropDownList;
            foreach (var name in Drives.Names())
                Items.Add(name);
        }

        /// <summary>The chosen drive; setting a path chooses the drive it lies on.</summary>
        public string Drive
        {
            get { return SelectedItem as string ?? ""; }
            set
            {
                var drive = Drives.Of(value ?? "");
                if (drive == null)
                    throw new IOException("Device unavailable: " + value);
                SelectedItem = drive;
            }
        }
    }

    /// <summary>A list of folders: the folders above Path, Path itself, and the folders in it. Double-clicking a folder opens it.</summary>
    public class DirListBox : ListBox
    {
        private readonly List<string> paths = new List<string>();
        private string path = "";

        public DirListBox()
        {
            Path = Directory.GetCurrentDirectory();
        }

        /// <summary>The open folder. A bare drive name keeps the open folder when it lies on that drive (as the drive's current folder), else opens the drive's root.</summary>
        public string Path
        {
            get { return path; }
            set
            {
                var target = value ?? "";
                var drive = Drives.Of(target);
                if (drive != null && target.TrimEnd(System.IO.Path.DirectorySeparatorChar) == drive.TrimEnd(System.IO.Path.DirectorySeparatorChar) && Drives.Of(path) == drive)
                    return;
                var full = System.IO.Path.GetFullPath(target);
                if (!Directory.Exists(full))
                    throw new DirectoryNotFoundException("Path not found: " + value);
                path = full;
                Fill();
            }
        }

        private void Fill()
        {
            BeginUpdate();
            Items.Clear();
            paths.Clear();
            var chain = new List<string>();
            for (var folder = new DirectoryInfo(path); folder != null; folder = folder.Parent)
                chain.Insert(0, folder.FullName);
            for (int i = 0; i < chain.Count; i++)
                Add(chain[i], new string(' ', i * 2) + Name(chain[i]));
            string[] children;
            try
            {
                children = Directory.GetDirectories(path);
            }
            catch (UnauthorizedAccessException)
            {
                children = new string[0];
            }
            Array.Sort(children, StringComparer.CurrentCultureIgnoreCase);
            foreach (var child in children)
                Add(child, new string(' ', chain.Count * 2) + Name(child));
            SelectedIndex = chain.Count - 1;
            EndUpdate();
        }

        private static string Name(string folder)
        {
            var name = System.IO.Path.GetFileName(folder.TrimEnd(System.IO.Path.DirectorySeparatorChar));
            return string.IsNullOrEmpty(name) ? folder : name;
        }

        private void Add(string folder, string text)
        {
            paths.Add(folder);
            Items.Add(text);
        }

        protected override void OnDoubleClick(EventArgs e)
        {
            base.OnDoubleClick(e);
            if (SelectedIndex >= 0)
                Path = paths[SelectedIndex];
        }
    }
}
