// Stand-in for the ShellView control of the GongSolutions.Shell library (not on any package registry): the contents of
// one folder, its subfolders first and then the files that match the filter, in a plain ListView. Double-clicking a
// folder opens it; double-clicking a file raises DoubleClick. Only the members the Visual Basic part uses.
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace GongSolutions.Shell
{
    public enum ShellViewStyle { Thumbnail }

    public class ShellView : Control
    {
        readonly ListView list = new ListView { Dock = DockStyle.Fill, HideSelection = false, View = System.Windows.Forms.View.LargeIcon };
        ShellItem currentFolder;
        Regex[] filter = { };
        StatusBar statusBar;

        public event EventHandler SelectionChanged;
        internal event EventHandler Navigated;

        public ShellView()
        {
            list.LargeImageList = Glyphs(32);
            list.SelectedIndexChanged += (s, e) => SelectionChanged?.Invoke(this, EventArgs.Empty);
            list.DoubleClick += (s, e) => { if (list.SelectedItems.Count > 0 && !NavigateSelectedFolder()) OnDoubleClick(e); };
            Controls.Add(list);
            string home = Environment.GetFolderPath(Environment.SpecialFolder.Personal);
            CurrentFolder = new ShellItem(Directory.Exists(home) ? home : Directory.GetCurrentDirectory());
        }

        public ShellItem CurrentFolder
        {
            get => currentFolder;
            set
            {
                if (value == null || !value.IsFolder) throw new ArgumentException("Not a folder.", nameof(value));
                currentFolder = value;
                RefreshContents();
                Navigated?.Invoke(this, EventArgs.Empty);
            }
        }

        public ShellItem[] SelectedItems => list.SelectedItems.Cast<ListViewItem>().Select(i => (ShellItem)i.Tag).ToArray();

        public bool MultiSelect { get => list.MultiSelect; set => list.MultiSelect = value; }

        /// <summary>Receives the number of items shown.</summary>
        public StatusBar StatusBar { get => statusBar; set { statusBar = value; ShowCount(); } }

        /// <summary>The one style the callers set; thumbnails are shown as large icons.</summary>
        public ShellViewStyle View { get; set; }

        /// <summary>Opens the first selected item when it is a folder, and says whether it did.</summary>
        public bool NavigateSelectedFolder()
        {
            ShellItem[] items = SelectedItems;
            if (items.Length == 0 || !items[0].IsFolder) return false;
            CurrentFolder = items[0];
            return true;
        }

        /// <summary>Wildcard patterns separated by "," or ";" ("*.jpg,*.png"); files matching none are not shown.</summary>
        internal void SetFilter(string patterns)
        {
            filter = (patterns ?? "").Split(',', ';').Select(p => p.Trim()).Where(p => p.Length > 0)
                .Select(p => new Regex("^" + (p == "*.*" ? ".*" : Regex.Escape(p).Replace(@"\*", ".*").Replace(@"\?", ".")) + "$",
                    RegexOptions.IgnoreCase))
                .ToArray();
            if (currentFolder != null) RefreshContents();
        }

        /// <summary>Selects the file of that name alone, or nothing when there is no such file.</summary>
        internal void SelectFileByName(string name)
        {
            foreach (ListViewItem item in list.Items)
            {
                bool match = !((ShellItem)item.Tag).IsFolder && string.Equals(item.Text, name, StringComparison.OrdinalIgnoreCase);
                if (item.Selected != match) item.Selected = match;
            }
        }

        void RefreshContents()
        {
            list.BeginUpdate();
            list.Items.Clear();
            try
            {
                var dir = new DirectoryInfo(currentFolder.FileSystemPath);
                foreach (DirectoryInfo d in dir.GetDirectories().Where(Shown).OrderBy(d => d.Name, StringComparer.OrdinalIgnoreCase))
                    list.Items.Add(new ListViewItem(d.Name, 0) { Tag = new ShellItem(d) });
                foreach (FileInfo f in dir.GetFiles().Where(f => Shown(f) && (filter.Length == 0 || filter.Any(r => r.IsMatch(f.Name))))
                             .OrderBy(f => f.Name, StringComparer.OrdinalIgnoreCase))
                    list.Items.Add(new ListViewItem(f.Name, 1) { Tag = new ShellItem(f) });
            }
            catch (UnauthorizedAccessException) { }
            catch (IOException) { }
            finally { list.EndUpdate(); }
            ShowCount();
        }

        internal static bool Shown(FileSystemInfo i) => (i.Attributes & (FileAttributes.Hidden | FileAttributes.System)) == 0;

        void ShowCount()
        {
            if (statusBar != null) statusBar.Text = list.Items.Count + " items";
        }

        /// <summary>A plain folder and a plain page, so folders and files can be told apart.</summary>
        static ImageList Glyphs(int size)
        {
            var images = new ImageList { ImageSize = new Size(size, size), ColorDepth = ColorDepth.Depth32Bit };
            for (int folder = 1; folder >= 0; folder--)
            {
                var bmp = new Bitmap(size, size);
                using (Graphics g = Graphics.FromImage(bmp))
                {
                    Rectangle r = folder == 1 ? new Rectangle(1, size / 4, size - 3, size * 5 / 8) : new Rectangle(size / 5, 1, size * 3 / 5, size - 3);
                    g.FillRectangle(folder == 1 ? Brushes.Goldenrod : Brushes.White, r);
                    g.DrawRectangle(Pens.DimGray, r);
                }
                images.Images.Add(bmp);
            }
            return images;
        }
    }
}
