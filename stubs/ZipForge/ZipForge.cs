// Stand-in for the ZipForge archiver (ComponentAce.Compression.ZipForge), which is not served: the members
// that 028's Archive calls, over DotNetZip. OpenArchive reads the whole archive into memory (decrypting with
// Password), the calls change that list, and CloseArchive writes it back (encrypted when Password is set).
// Its errors (an unreadable archive, a name not in it) are ArchiverExceptions, as the library's are.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using ComponentAce.Compression.Archiver;
using Ionic.Zip;

namespace ComponentAce.Compression.Archiver
{
    public enum ErrorCode { BadArchive, FileNotFound }

    public class ArchiverException : Exception
    {
        public object[] Args;
        public ErrorCode ErrorCode;

        public ArchiverException(string message, ErrorCode errorCode, object[] args, Exception innerException)
            : base(message, innerException)
        {
            ErrorCode = errorCode;
            Args = args;
        }
    }

    /// <summary>One entry: FileName is its name without folder, StoredPath its folder in the archive ("" at the root).</summary>
    public class ArchiveItem
    {
        public string FileName { get; set; }
        public string StoredPath { get; set; } = "";
        public FileAttributes ExternalFileAttributes { get; set; } = FileAttributes.Archive;
        public long UncompressedSize { get; set; }
        public long CompressedSize { get; set; }
        public DateTime FileModificationDateTime { get; set; }
    }
}

namespace ComponentAce.Compression.ZipForge
{
    public delegate void OnStoreFileDelegate(object sender, ref ArchiveItem item);

    public class ZipForge : IEnumerable, IDisposable
    {
        private sealed class Entry { public string Name; public byte[] Data; public DateTime Modified; public long Compressed; }

        private List<Entry> _entries;
        private bool _changed;

        public string FileName { get; set; }
        public string Password { get; set; }
        public string BaseDir { get; set; } = "";

        /// <summary>Raised for each file AddFiles stores; the handler may change the item's FileName, the name stored.</summary>
        public event OnStoreFileDelegate OnStoreFile;

        public void OpenArchive() { OpenArchive(FileMode.Open); }

        public void OpenArchive(FileMode mode)
        {
            _entries = new List<Entry>();
            _changed = mode == FileMode.Create;
            if (mode == FileMode.Create) return;
            try
            {
                using (ZipFile zip = ZipFile.Read(FileName))
                    foreach (ZipEntry e in zip.Entries.Where(e => !e.IsDirectory))
                        using (var ms = new MemoryStream())
                        {
                            if (e.UsesEncryption) e.ExtractWithPassword(ms, Password);
                            else e.Extract(ms);
                            _entries.Add(new Entry { Name = e.FileName, Data = ms.ToArray(), Modified = e.LastModified, Compressed = e.CompressedSize });
                        }
            }
            catch (Exception ex)
            {
                _entries = null;
                throw new ArchiverException("Archive illisible : " + FileName + " (" + ex.Message + ")", ErrorCode.BadArchive, null, ex);
            }
        }

        public void CloseArchive()
        {
            if (_entries == null) return;
            if (_changed)
                using (var zip = new ZipFile())
                {
                    if (!string.IsNullOrEmpty(Password)) zip.Password = Password;
                    foreach (Entry e in _entries)
                        zip.AddEntry(e.Name, e.Data).LastModified = e.Modified;
                    zip.Save(FileName);
                }
            _entries = null;
        }

        /// <summary>Adds the files that the mask (a path, relative to BaseDir unless rooted, ending in a name or a wildcard) names.</summary>
        public void AddFiles(string mask)
        {
            string full = Path.IsPathRooted(mask) ? mask : Path.Combine(BaseDir ?? "", mask);
            string dir = Path.GetDirectoryName(full);
            foreach (string file in Directory.GetFiles(string.IsNullOrEmpty(dir) ? "." : dir, Path.GetFileName(full)))
            {
                string name = Path.GetFullPath(file);
                string root = string.IsNullOrEmpty(BaseDir) ? null : Path.GetFullPath(BaseDir).TrimEnd('/', '\\') + Path.DirectorySeparatorChar;
                name = root != null && name.StartsWith(root) ? name.Substring(root.Length) : Path.GetFileName(name);
                var item = new ArchiveItem { FileName = name.Replace('\\', '/'), FileModificationDateTime = File.GetLastWriteTime(file) };
                OnStoreFile?.Invoke(this, ref item);
                Put(item.FileName, File.ReadAllBytes(file), item.FileModificationDateTime);
            }
        }

        public void AddFromStream(string fileName, Stream stream)
        {
            using (var ms = new MemoryStream())
            {
                stream.CopyTo(ms);
                Put(fileName.Replace('\\', '/'), ms.ToArray(), DateTime.Now);
            }
        }

        /// <summary>Writes the matching entries under BaseDir, with their folders, replacing files already there.</summary>
        public void ExtractFiles(string mask)
        {
            foreach (Entry e in Matching(mask))
            {
                string target = Path.Combine(BaseDir ?? "", e.Name.Replace('/', Path.DirectorySeparatorChar));
                Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(target)));
                File.WriteAllBytes(target, e.Data);
            }
        }

        public void ExtractToStream(string fileName, Stream stream)
        {
            Entry entry = Matching(fileName).FirstOrDefault();
            if (entry == null) throw new ArchiverException("Absent de l'archive : " + fileName, ErrorCode.FileNotFound, new object[] { fileName }, null);
            stream.Write(entry.Data, 0, entry.Data.Length);
        }

        public void DeleteFiles(string mask)
        {
            foreach (Entry e in Matching(mask).ToList()) _entries.Remove(e);
            _changed = true;
        }

        public IEnumerator GetEnumerator()
        {
            foreach (Entry e in Opened)
            {
                int slash = e.Name.LastIndexOf('/');
                yield return new ArchiveItem
                {
                    FileName = e.Name.Substring(slash + 1),
                    StoredPath = slash < 0 ? "" : e.Name.Substring(0, slash),
                    UncompressedSize = e.Data.Length,
                    CompressedSize = e.Compressed,
                    FileModificationDateTime = e.Modified
                };
            }
        }

        public void Dispose() { CloseArchive(); }

        private List<Entry> Opened
        {
            get { return _entries ?? throw new InvalidOperationException("L'archive n'est pas ouverte."); }
        }

        private void Put(string name, byte[] data, DateTime modified)
        {
            Opened.RemoveAll(e => string.Equals(e.Name, name, StringComparison.OrdinalIgnoreCase));
            _entries.Add(new Entry { Name = name, Data = data, Modified = modified });
            _changed = true;
        }

        /// <summary>Entries whose stored name, or name without folder, fits the mask (* and ?; "*.*" takes all).</summary>
        private IEnumerable<Entry> Matching(string mask)
        {
            string m = mask.Replace('\\', '/');
            var regex = new Regex("^" + (m == "*.*" ? ".*" : Regex.Escape(m).Replace(@"\*", ".*").Replace(@"\?", ".")) + "$", RegexOptions.IgnoreCase);
            return Opened.Where(e => regex.IsMatch(e.Name) || regex.IsMatch(e.Name.Substring(e.Name.LastIndexOf('/') + 1)));
        }
    }
}
