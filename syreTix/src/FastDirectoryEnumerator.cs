using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace syreTix
{
    /// <summary>
    /// The name, path, size and times of one file found by FastDirectoryEnumerator.
    /// </summary>
    public class FileData
    {
        public string Name { get; private set; }
        public string Path { get; private set; }
        public long Size { get; private set; }
        public DateTime LastWriteTime { get; private set; }
        public DateTime CreationTime { get; private set; }

        public FileData(FileInfo info)
        {
            Name = info.Name;
            Path = info.FullName;
            Size = info.Length;
            LastWriteTime = info.LastWriteTime;
            CreationTime = info.CreationTime;
        }
    }

    /// <summary>
    /// Lists the files of one directory (not its subdirectories).
    /// </summary>
    public static class FastDirectoryEnumerator
    {
        public static IEnumerable<FileData> EnumerateFiles(string path)
        {
            return EnumerateFiles(path, "*");
        }

        public static IEnumerable<FileData> EnumerateFiles(string path, string searchPattern)
        {
            return new DirectoryInfo(path).EnumerateFiles(searchPattern, SearchOption.TopDirectoryOnly).Select(f => new FileData(f));
        }

        /// <summary>
        /// Keeps the files whose extension is one of extensions, given with or without the dot,
        /// compared without case.
        /// </summary>
        public static IEnumerable<FileData> EnumerateFiles(string path, string searchPattern, string[] extensions)
        {
            HashSet<string> exts = new HashSet<string>(extensions.Select(e => e.TrimStart('.')), StringComparer.OrdinalIgnoreCase);
            return EnumerateFiles(path, searchPattern).Where(f => exts.Contains(System.IO.Path.GetExtension(f.Name).TrimStart('.')));
        }
    }
}
