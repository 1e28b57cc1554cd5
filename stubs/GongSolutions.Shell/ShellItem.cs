// Stand-in for the ShellItem class of the GongSolutions.Shell library (not on any package registry): a file or folder
// of the file system, named by its path. Only the members the Visual Basic part uses, written from its callers.
using System;
using System.IO;

namespace GongSolutions.Shell
{
    public class ShellItem
    {
        /// <summary>Names an existing file or folder; throws FileNotFoundException when there is none.</summary>
        public ShellItem(string path)
        {
            if (path == null) throw new ArgumentNullException(nameof(path));
            FileSystemPath = Normalize(path);
            if (!Directory.Exists(FileSystemPath) && !File.Exists(FileSystemPath))
                throw new FileNotFoundException("The file or folder does not exist.", path);
        }

        internal ShellItem(FileSystemInfo info) => FileSystemPath = info.FullName;

        public string FileSystemPath { get; }

        public string ParsingName => FileSystemPath;

        internal string DisplayName => Path.GetFileName(FileSystemPath) is var n && n.Length > 0 ? n : FileSystemPath;

        internal bool IsFolder => Directory.Exists(FileSystemPath);

        /// <summary>The callers write paths with "\"; where that is not the separator it is read as one.</summary>
        internal static string Normalize(string path)
        {
            if (Path.DirectorySeparatorChar != '\\') path = path.Replace('\\', Path.DirectorySeparatorChar);
            string full = Path.GetFullPath(path);
            string root = Path.GetPathRoot(full) ?? "";
            return full.Length > root.Length ? full.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar) : full;
        }
    }
}
