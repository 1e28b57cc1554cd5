// Stand-in for the ShellTreeView control of the GongSolutions.Shell library (not on any package registry): a plain
// TreeView of the folders under RootFolder, filled as nodes open. Selecting a folder raises SelectionChanged and shows
// it in the linked ShellView. Only the members the Visual Basic part uses.
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace GongSolutions.Shell
{
    public class ShellTreeView : TreeView
    {
        ShellItem rootFolder, selectedFolder;
        ShellView shellView;

        public event EventHandler SelectionChanged;

        public ShellTreeView()
        {
            HideSelection = false;
            string home = Environment.GetFolderPath(Environment.SpecialFolder.Personal);
            RootFolder = new ShellItem(Directory.Exists(home) ? home : Directory.GetCurrentDirectory());
        }

        /// <summary>Shows the selected folder.</summary>
        public ShellView ShellView
        {
            get => shellView;
            set { shellView = value; if (value != null) value.CurrentFolder = SelectedFolder; }
        }

        /// <summary>Rebuilds the tree from this folder and selects it.</summary>
        public ShellItem RootFolder
        {
            get => rootFolder;
            set
            {
                rootFolder = value ?? throw new ArgumentNullException(nameof(value));
                Nodes.Clear();
                TreeNode root = NewNode(value, value.FileSystemPath);
                Nodes.Add(root);
                root.Expand();
                Select(root);
            }
        }

        /// <summary>Opens the tree down to the folder and selects it; a folder outside RootFolder is not selected.</summary>
        public ShellItem SelectedFolder
        {
            get => selectedFolder ?? rootFolder;
            set
            {
                string rootPath = rootFolder.FileSystemPath.TrimEnd(Path.DirectorySeparatorChar) + Path.DirectorySeparatorChar;
                string path = value.FileSystemPath;
                TreeNode node = Nodes[0];
                if (!string.Equals(path, rootFolder.FileSystemPath, StringComparison.OrdinalIgnoreCase))
                {
                    if (!path.StartsWith(rootPath, StringComparison.OrdinalIgnoreCase)) return;
                    foreach (string part in path.Substring(rootPath.Length).Split(Path.DirectorySeparatorChar))
                    {
                        Fill(node);
                        node = node.Nodes.Cast<TreeNode>().FirstOrDefault(n => string.Equals(n.Text, part, StringComparison.OrdinalIgnoreCase));
                        if (node == null) return;
                    }
                }
                Select(node);
            }
        }

        protected override void OnBeforeExpand(TreeViewCancelEventArgs e)
        {
            Fill(e.Node);
            base.OnBeforeExpand(e);
        }

        protected override void OnAfterSelect(TreeViewEventArgs e)
        {
            base.OnAfterSelect(e);
            if (e.Node != null) Changed(e.Node);
        }

        void Select(TreeNode node)
        {
            node.EnsureVisible();
            SelectedNode = node;
            Changed(node); // a tree without a window does not raise AfterSelect
        }

        void Changed(TreeNode node)
        {
            var item = (ShellItem)node.Tag;
            if (item == selectedFolder) return;
            selectedFolder = item;
            if (ShellView != null) ShellView.CurrentFolder = item;
            SelectionChanged?.Invoke(this, EventArgs.Empty);
        }

        static TreeNode NewNode(ShellItem item, string text)
        {
            var node = new TreeNode(text) { Tag = item };
            node.Nodes.Add(new TreeNode()); // stands for the subfolders until the node is filled
            return node;
        }

        /// <summary>Puts the subfolders under a node the first time it is needed.</summary>
        static void Fill(TreeNode node)
        {
            if (node.Nodes.Count != 1 || node.Nodes[0].Tag != null) return;
            node.Nodes.Clear();
            try
            {
                foreach (DirectoryInfo d in new DirectoryInfo(((ShellItem)node.Tag).FileSystemPath).GetDirectories()
                             .Where(ShellView.Shown)
                             .OrderBy(d => d.Name, StringComparer.OrdinalIgnoreCase))
                    node.Nodes.Add(NewNode(new ShellItem(d), d.Name));
            }
            catch (UnauthorizedAccessException) { }
            catch (IOException) { }
        }
    }
}
