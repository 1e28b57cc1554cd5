// Stand-ins for the file dialog parts of the GongSolutions.Shell library (not on any package registry), built on plain
// Windows Forms controls and joined to a ShellView: FileFilterComboBox (the "files of type" list), FileNameComboBox
// (the typed file name), PlacesToolbar (buttons for the usual folders) and FileDialogToolbar (the current folder and a
// button up to its parent). Only the members the Visual Basic part uses.
using System;
using System.IO;
using System.Windows.Forms;

namespace GongSolutions.Shell
{
    public class FileFilterComboBox : ComboBox
    {
        string filterItems = "", filter = "";
        ShellView shellView;

        public FileFilterComboBox() => DropDownStyle = ComboBoxStyle.DropDownList;

        public ShellView ShellView
        {
            get => shellView;
            set { shellView = value; shellView?.SetFilter(filter); }
        }

        /// <summary>"Description|patterns|Description|patterns..."; the first entry is selected.</summary>
        public string FilterItems
        {
            get => filterItems;
            set
            {
                filterItems = value ?? "";
                string[] parts = filterItems.Split('|');
                Items.Clear();
                for (int i = 0; i + 1 < parts.Length; i += 2) Items.Add(new FilterItem(parts[i], parts[i + 1]));
                if (Items.Count == 0) return;
                SelectedIndex = 0; // OnSelectedIndexChanged takes up its Filter
            }
        }

        /// <summary>The patterns the ShellView shows ("*.jpg,*.jpeg").</summary>
        public string Filter
        {
            get => filter;
            set { filter = value ?? ""; shellView?.SetFilter(filter); }
        }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            if (SelectedItem is FilterItem item) Filter = item.Filter;
            base.OnSelectedIndexChanged(e);
        }

        public class FilterItem
        {
            public FilterItem(string description, string filter) { Description = description; Filter = filter; }
            public string Description { get; }
            public string Filter { get; }
            public override string ToString() => Description;
        }
    }

    /// <summary>
    /// Follows the ShellView: a selected file puts its name here, and a typed name selects that file. Enter on a folder
    /// name opens it, on a wildcard pattern filters by it, and on anything else raises FileNameEntered.
    /// </summary>
    public class FileNameComboBox : ComboBox
    {
        ShellView shellView;
        bool followingView;

        public event EventHandler FileNameEntered;

        public FileFilterComboBox FilterControl { get; set; }

        public ShellView ShellView
        {
            get => shellView;
            set
            {
                if (shellView != null) shellView.SelectionChanged -= ViewSelectionChanged;
                shellView = value;
                if (shellView != null) shellView.SelectionChanged += ViewSelectionChanged;
            }
        }

        void ViewSelectionChanged(object sender, EventArgs e)
        {
            ShellItem[] items = shellView.SelectedItems;
            if (items.Length == 0 || items[0].IsFolder || followingView) return;
            followingView = true;
            try { Text = items[0].DisplayName; }
            finally { followingView = false; }
        }

        protected override void OnTextChanged(EventArgs e)
        {
            if (!followingView && shellView != null)
            {
                followingView = true;
                try { shellView.SelectFileByName(Text.Trim()); }
                finally { followingView = false; }
            }
            base.OnTextChanged(e);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter && Text.Trim().Length > 0)
            {
                e.Handled = true;
                string name = Text.Trim(), folder = null;
                try { if (shellView != null) folder = ShellItem.Normalize(Path.Combine(shellView.CurrentFolder.FileSystemPath, name)); }
                catch (Exception ex) when (ex is ArgumentException || ex is NotSupportedException || ex is IOException) { }
                if (name.IndexOfAny(new[] { '*', '?' }) >= 0)
                {
                    if (FilterControl != null) FilterControl.Filter = name; else shellView?.SetFilter(name);
                    Text = "";
                }
                else if (folder != null && Directory.Exists(folder))
                {
                    shellView.CurrentFolder = new ShellItem(folder);
                    Text = "";
                }
                else FileNameEntered?.Invoke(this, EventArgs.Empty);
            }
            base.OnKeyDown(e);
        }
    }

    public class PlacesToolbar : FlowLayoutPanel
    {
        public PlacesToolbar()
        {
            FlowDirection = FlowDirection.TopDown;
            WrapContents = false;
            AutoScroll = true;
            AddPlace("Desktop", Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory));
            AddPlace("Documents", Environment.GetFolderPath(Environment.SpecialFolder.Personal));
            AddPlace("Pictures", Environment.GetFolderPath(Environment.SpecialFolder.MyPictures));
            AddPlace("Computer", Path.GetPathRoot(Environment.GetFolderPath(Environment.SpecialFolder.Personal)));
        }

        public ShellView ShellView { get; set; }

        void AddPlace(string text, string path)
        {
            if (string.IsNullOrEmpty(path) || !Directory.Exists(path)) return;
            foreach (Control c in Controls) if (string.Equals((string)c.Tag, path, StringComparison.OrdinalIgnoreCase)) return;
            var button = new Button { Text = text, Tag = path, Width = 72, Height = 32 };
            button.Click += (s, e) => { if (ShellView != null) ShellView.CurrentFolder = new ShellItem(path); };
            Controls.Add(button);
        }
    }

    public class FileDialogToolbar : ToolStrip
    {
        readonly ToolStripButton up = new ToolStripButton("Up");
        readonly ToolStripLabel folder = new ToolStripLabel();
        ShellView shellView;

        public FileDialogToolbar()
        {
            GripStyle = ToolStripGripStyle.Hidden;
            Items.Add(up);
            Items.Add(folder);
            up.Click += (s, e) =>
            {
                DirectoryInfo parent = Directory.GetParent(shellView.CurrentFolder.FileSystemPath);
                if (parent != null) shellView.CurrentFolder = new ShellItem(parent);
            };
        }

        public ShellView ShellView
        {
            get => shellView;
            set
            {
                if (shellView != null) shellView.Navigated -= ShowFolder;
                shellView = value;
                if (shellView != null) shellView.Navigated += ShowFolder;
                ShowFolder(this, EventArgs.Empty);
            }
        }

        void ShowFolder(object sender, EventArgs e)
        {
            folder.Text = shellView?.CurrentFolder?.FileSystemPath ?? "";
            up.Enabled = shellView?.CurrentFolder != null && Directory.GetParent(shellView.CurrentFolder.FileSystemPath) != null;
        }
    }
}
