// Stand-in for the VB6 FileListBox of the Microsoft.VisualBasic.Compatibility library (not on any package registry, and
// not part of Mono): a plain ListBox holding the names of the files in Path that match Pattern, sorted by name. Only the
// members the Visual Basic part uses.
using System;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace Microsoft.VisualBasic.Compatibility.VB6
{
    public class FileListBox : ListBox
    {
        string path = Directory.GetCurrentDirectory(), pattern = "*.*";
        bool listed;

        public FileListBox() => Sorted = true;

        /// <summary>The folder listed; a folder that does not exist throws DirectoryNotFoundException. Setting the folder
        /// already listed does not reread it.</summary>
        public string Path
        {
            get => path;
            set
            {
                if (!Directory.Exists(value)) throw new DirectoryNotFoundException("Path not found: " + value);
                if (listed && value == path) return;
                path = value;
                Reload();
            }
        }

        /// <summary>Wildcards separated by ";", such as "*.jpg;*.png".</summary>
        public string Pattern
        {
            get => pattern;
            set
            {
                if (value == pattern) return;
                pattern = value ?? "";
                if (listed) Reload();
            }
        }

        void Reload()
        {
            Regex[] wanted = pattern.Split(';').Select(p => p.Trim()).Where(p => p.Length > 0)
                .Select(p => new Regex("^" + (p == "*.*" ? ".*" : Regex.Escape(p).Replace(@"\*", ".*").Replace(@"\?", ".")) + "$",
                    RegexOptions.IgnoreCase))
                .ToArray();
            BeginUpdate();
            Items.Clear();
            foreach (FileInfo f in new DirectoryInfo(path).GetFiles())
                if ((f.Attributes & (FileAttributes.Hidden | FileAttributes.System)) == 0 && wanted.Any(r => r.IsMatch(f.Name)))
                    Items.Add(f.Name);
            EndUpdate();
            listed = true;
        }
    }
}
