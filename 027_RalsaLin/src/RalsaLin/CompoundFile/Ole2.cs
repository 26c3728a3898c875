// Used by the VBA project reader. The compound file itself is read and written with the OpenMcdf package.
using System;
using System.Collections.Generic;
using System.IO;
using OpenMcdf;

namespace RalsaLin.CompoundFile
{
    /// <summary>
    /// An OLE2 compound file ([MS-CFB]) held in memory: its storages and streams as a tree under
    /// <see cref="Root"/>, read whole by <see cref="Load"/>.
    /// </summary>
    internal sealed class Ole2CompoundFile
    {
        public Ole2CompoundFile()
        {
            Root = new Ole2Storage("Root Entry");
        }

        public Ole2Storage Root { get; private set; }

        /// <summary>
        /// Reads every storage and stream of the compound file in <paramref name="stream"/>, from
        /// its position; the stream is disposed afterwards only when the file owns it.
        /// </summary>
        public void Load(Stream stream, bool ownsStream)
        {
            var memoryStream = new MemoryStream();
            stream.CopyTo(memoryStream);
            if (ownsStream)
                stream.Dispose();
            memoryStream.Position = 0;
            using (RootStorage root = RootStorage.Open(memoryStream))
            {
                Root = new Ole2Storage("Root Entry");
                AddChildren(Root, root);
            }
        }

        private static void AddChildren(Ole2Storage parent, Storage storage)
        {
            foreach (EntryInfo entry in storage.EnumerateEntries())
            {
                if (entry.Type == EntryType.Storage)
                    AddChildren(parent.AddStorage(entry.Name), storage.OpenStorage(entry.Name));
                else if (entry.Type == EntryType.Stream)
                {
                    using (CfbStream cfbStream = storage.OpenStream(entry.Name))
                    {
                        var data = new MemoryStream();
                        cfbStream.CopyTo(data);
                        parent.AddStream(entry.Name, data.ToArray());
                    }
                }
            }
        }

        /// <summary>
        /// Writes the tree as a version 3 compound file (512-byte sectors).
        /// </summary>
        public void Save(Stream stream)
        {
            using (RootStorage root = RootStorage.Create(stream, OpenMcdf.Version.V3, StorageModeFlags.LeaveOpen))
                SaveChildren(Root, root);
        }

        private static void SaveChildren(Ole2Storage storage, Storage target)
        {
            for (int i = 0; i < storage.Count; i++)
            {
                if (storage[i] is Ole2Storage child)
                    SaveChildren(child, target.CreateStorage(child.Name));
                else
                {
                    byte[] data = ((Ole2Stream)storage[i]).GetData();
                    using (CfbStream cfbStream = target.CreateStream(storage[i].Name))
                        cfbStream.Write(data, 0, data.Length);
                }
            }
        }
    }

    internal abstract class Ole2DirectoryEntry
    {
        protected Ole2DirectoryEntry(string name)
        {
            Name = name;
        }

        public string Name { get; }
    }

    /// <summary>
    /// A storage: its entries in directory order, found by index or by name (ignoring case, as
    /// the format compares names).
    /// </summary>
    internal sealed class Ole2Storage : Ole2DirectoryEntry
    {
        private readonly List<Ole2DirectoryEntry> entries = new List<Ole2DirectoryEntry>();

        public Ole2Storage(string name) : base(name) { }

        public int Count => entries.Count;

        public Ole2DirectoryEntry this[int index] => entries[index];

        public Ole2DirectoryEntry this[string name]
        {
            get
            {
                int index = IndexOf(name);
                if (index < 0)
                    throw new KeyNotFoundException("The storage '" + Name + "' holds no entry '" + name + "'.");
                return entries[index];
            }
        }

        public Ole2Storage AddStorage(string name)
        {
            var storage = new Ole2Storage(name);
            Add(storage);
            return storage;
        }

        public Ole2Stream AddStream(string name, byte[] data)
        {
            var stream = new Ole2Stream(name, data);
            Add(stream);
            return stream;
        }

        internal void Add(Ole2DirectoryEntry entry)
        {
            if (IndexOf(entry.Name) >= 0)
                throw new ArgumentException("The storage '" + Name + "' already holds an entry '" + entry.Name + "'.");
            entries.Add(entry);
        }

        public void RemoveAt(int index) => entries.RemoveAt(index);

        public bool Remove(string name)
        {
            int index = IndexOf(name);
            if (index < 0)
                return false;
            entries.RemoveAt(index);
            return true;
        }

        private int IndexOf(string name) => entries.FindIndex(e => string.Equals(e.Name, name, StringComparison.OrdinalIgnoreCase));
    }

    internal sealed class Ole2Stream : Ole2DirectoryEntry
    {
        private readonly byte[] data;

        public Ole2Stream(string name, byte[] data) : base(name)
        {
            this.data = data;
        }

        public byte[] GetData() => data;
    }

    internal sealed class VisitDirectoryEntryArgs
    {
    }
}
