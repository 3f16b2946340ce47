// Stand-in for the INIFileInteropVB ini library, which cannot be had here. Reads and writes the
// program's settings file (torderex.ini) as the Windows profile functions do: [section] lines,
// key=value lines, names compared without regard to case, ; comments, and an empty value for a
// missing file, section or key. Writing keeps every other line, adds a missing section or key,
// and creates a missing file.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace INIFileInteropVB
{
    public class INIWrapper
    {
        public static string GetINIValue(string fileName, string section, string key)
        {
            string path = LocalPath(fileName);
            if (!File.Exists(path))
            {
                return "";
            }
            string[] lines = File.ReadAllLines(path, Encoding.Default);
            int index = FindKey(lines, section, key, out _);
            return index < 0 ? "" : Unquote(lines[index].Substring(lines[index].IndexOf('=') + 1).Trim());
        }

        public static bool WriteINIValue(string fileName, string section, string key, string value)
        {
            try
            {
                string path = LocalPath(fileName);
                var lines = new List<string>(File.Exists(path) ? File.ReadAllLines(path, Encoding.Default) : new string[0]);
                string line = key + "=" + value;
                int index = FindKey(lines.ToArray(), section, key, out int sectionEnd);
                if (index >= 0)
                {
                    lines[index] = line;
                }
                else if (sectionEnd >= 0)
                {
                    lines.Insert(sectionEnd, line);
                }
                else
                {
                    lines.Add("[" + section + "]");
                    lines.Add(line);
                }
                File.WriteAllLines(path, lines.ToArray(), Encoding.Default);
                return true;
            }
            catch (IOException)
            {
                return false;
            }
            catch (UnauthorizedAccessException)
            {
                return false;
            }
        }

        // The program's paths are built with backslashes.
        private static string LocalPath(string fileName)
        {
            return fileName.Replace('\\', Path.DirectorySeparatorChar);
        }

        // The line of the key in the section, or -1; sectionEnd is the index after the section's
        // last key line (where a new key goes), or -1 when the section is missing.
        private static int FindKey(string[] lines, string section, string key, out int sectionEnd)
        {
            sectionEnd = -1;
            bool inSection = false;
            for (int i = 0; i < lines.Length; i++)
            {
                string line = lines[i].Trim();
                if (line.StartsWith("[") && line.EndsWith("]"))
                {
                    inSection = string.Equals(line.Substring(1, line.Length - 2).Trim(), section, StringComparison.OrdinalIgnoreCase);
                    if (inSection)
                    {
                        sectionEnd = i + 1;
                    }
                    continue;
                }
                if (!inSection || line.Length == 0 || line.StartsWith(";"))
                {
                    continue;
                }
                sectionEnd = i + 1;
                int equals = line.IndexOf('=');
                if (equals > 0 && string.Equals(line.Substring(0, equals).Trim(), key, StringComparison.OrdinalIgnoreCase))
                {
                    return i;
                }
            }
            return -1;
        }

        // A value in double quotes is read without them.
        private static string Unquote(string value)
        {
            return value.Length >= 2 && value.StartsWith("\"") && value.EndsWith("\"") ? value.Substring(1, value.Length - 2) : value;
        }
    }
}
