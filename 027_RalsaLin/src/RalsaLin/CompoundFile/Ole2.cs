// Written from its callers in this library (the VBA project reader); no copy of it stands in the sources.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace RalsaLin.CompoundFile
{
    /// <summary>
    /// An OLE2 compound file ([MS-CFB]) held in memory: its storages and streams as a tree under
    /// <see cref="Root"/>, read whole by <see cref="Load"/>.
    /// </summary>
    internal sealed class Ole2CompoundFile
    {
        private const int HeaderSize = 512;
        private const int DirectoryEntrySize = 128;
        private const uint EndOfChain = 0xFFFFFFFE;
        private const uint NoStream = 0xFFFFFFFF;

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
            byte[] data;
            using (var memoryStream = new MemoryStream())
            {
                stream.CopyTo(memoryStream);
                data = memoryStream.ToArray();
            }
            if (ownsStream)
                stream.Dispose();

            if (data.Length < HeaderSize || BitConverter.ToUInt64(data, 0) != 0xE11AB1A1E011CFD0)
                throw new InvalidDataException("The data is not an OLE2 compound file.");

            int sectorSize = 1 << BitConverter.ToUInt16(data, 0x1E);
            int miniSectorSize = 1 << BitConverter.ToUInt16(data, 0x20);
            uint firstDirectorySector = BitConverter.ToUInt32(data, 0x30);
            uint miniStreamCutoff = BitConverter.ToUInt32(data, 0x38);
            uint firstMiniFatSector = BitConverter.ToUInt32(data, 0x3C);
            uint firstDifatSector = BitConverter.ToUInt32(data, 0x44);

            // The FAT sectors are listed by the 109 entries of the header, then by the DIFAT chain.
            var fatSectors = new List<uint>();
            for (int i = 0; i < 109; i++)
            {
                uint sector = BitConverter.ToUInt32(data, 0x4C + i * 4);
                if (sector < EndOfChain - 2)
                    fatSectors.Add(sector);
            }
            for (uint difat = firstDifatSector; difat < EndOfChain - 2;)
            {
                int offset = SectorOffset(difat, sectorSize);
                int count = sectorSize / 4 - 1;
                for (int i = 0; i < count; i++)
                {
                    uint sector = BitConverter.ToUInt32(data, offset + i * 4);
                    if (sector < EndOfChain - 2)
                        fatSectors.Add(sector);
                }
                difat = BitConverter.ToUInt32(data, offset + count * 4);
            }
            var fat = new List<uint>();
            foreach (uint sector in fatSectors)
            {
                int offset = SectorOffset(sector, sectorSize);
                for (int i = 0; i < sectorSize / 4; i++)
                    fat.Add(BitConverter.ToUInt32(data, offset + i * 4));
            }

            byte[] directory = ReadChain(data, fat, firstDirectorySector, sectorSize, -1);
            byte[] miniFatBytes = firstMiniFatSector < EndOfChain - 2 ? ReadChain(data, fat, firstMiniFatSector, sectorSize, -1) : new byte[0];
            var miniFat = new uint[miniFatBytes.Length / 4];
            for (int i = 0; i < miniFat.Length; i++)
                miniFat[i] = BitConverter.ToUInt32(miniFatBytes, i * 4);

            // The root entry holds the mini stream, where the small streams stand.
            ulong sizeMask = sectorSize == 512 ? 0xFFFFFFFFUL : ulong.MaxValue;
            byte[] miniStream = ReadChain(data, fat, BitConverter.ToUInt32(directory, 0x74), sectorSize, (long)(BitConverter.ToUInt64(directory, 0x78) & sizeMask));

            Root = new Ole2Storage(ReadName(directory, 0));
            AddChildren(Root, BitConverter.ToUInt32(directory, 0x4C), new HashSet<uint>());

            void AddChildren(Ole2Storage parent, uint entryId, HashSet<uint> visited)
            {
                // The children of a storage form a red-black tree through the left and right siblings.
                if (entryId == NoStream || (long)(entryId + 1) * DirectoryEntrySize > directory.Length || !visited.Add(entryId))
                    return;
                int offset = (int)entryId * DirectoryEntrySize;
                AddChildren(parent, BitConverter.ToUInt32(directory, offset + 0x44), visited);
                string name = ReadName(directory, offset);
                switch (directory[offset + 0x42])
                {
                    case 1:
                        var storage = new Ole2Storage(name);
                        parent.Add(storage);
                        AddChildren(storage, BitConverter.ToUInt32(directory, offset + 0x4C), visited);
                        break;
                    case 2:
                        uint start = BitConverter.ToUInt32(directory, offset + 0x74);
                        long size = (long)(BitConverter.ToUInt64(directory, offset + 0x78) & sizeMask);
                        byte[] streamData = size < miniStreamCutoff
                            ? ReadMiniChain(miniStream, miniFat, start, miniSectorSize, size)
                            : ReadChain(data, fat, start, sectorSize, size);
                        parent.Add(new Ole2Stream(name, streamData));
                        break;
                }
                AddChildren(parent, BitConverter.ToUInt32(directory, offset + 0x48), visited);
            }
        }

        /// <summary>
        /// Writes the tree as a version 3 compound file (512-byte sectors): streams under 4096
        /// bytes go to the mini stream, and each storage's entries form a red-black tree.
        /// </summary>
        public void Save(Stream stream)
        {
            const int sectorSize = 512, miniSectorSize = 64, miniStreamCutoff = 4096;

            // The directory: the root first, then every entry, each storage's children in a
            // balanced tree ordered as the format compares names.
            var entries = new List<DirectoryRecord>();
            var root = new DirectoryRecord(Root, 5);
            entries.Add(root);
            AddDirectoryChildren(root, Root, entries);

            // The mini stream holds the small streams, in mini sectors of 64 bytes.
            var miniStream = new MemoryStream();
            var miniFat = new List<uint>();
            foreach (DirectoryRecord record in entries)
            {
                if (record.Type != 2 || record.Data.Length >= miniStreamCutoff)
                    continue;
                record.Size = record.Data.Length;
                if (record.Data.Length == 0)
                {
                    record.Start = EndOfChain;
                    continue;
                }
                record.Start = (uint)miniFat.Count;
                int count = (record.Data.Length + miniSectorSize - 1) / miniSectorSize;
                for (int i = 0; i < count; i++)
                    miniFat.Add(i == count - 1 ? EndOfChain : (uint)(miniFat.Count + 1));
                miniStream.Write(record.Data, 0, record.Data.Length);
                miniStream.SetLength((long)miniFat.Count * miniSectorSize);
                miniStream.Position = miniStream.Length;
            }

            // Sectors: the mini stream, the large streams, the directory, the mini FAT, then the FAT.
            var sectors = new List<byte[]>();
            var fat = new List<uint>();
            uint AddChain(byte[] data, int length)
            {
                if (length == 0)
                    return EndOfChain;
                uint start = (uint)sectors.Count;
                int count = (length + sectorSize - 1) / sectorSize;
                for (int i = 0; i < count; i++)
                {
                    var sector = new byte[sectorSize];
                    System.Buffer.BlockCopy(data, i * sectorSize, sector, 0, Math.Min(sectorSize, length - i * sectorSize));
                    sectors.Add(sector);
                    fat.Add(i == count - 1 ? EndOfChain : (uint)sectors.Count);
                }
                return start;
            }

            root.Start = AddChain(miniStream.GetBuffer(), (int)miniStream.Length);
            root.Size = miniStream.Length;
            foreach (DirectoryRecord record in entries)
            {
                if (record.Type == 2 && record.Data.Length >= miniStreamCutoff)
                {
                    record.Start = AddChain(record.Data, record.Data.Length);
                    record.Size = record.Data.Length;
                }
            }

            var directory = new byte[((entries.Count + 3) / 4) * 4 * DirectoryEntrySize];
            for (int i = 0; i < directory.Length / DirectoryEntrySize; i++)
            {
                int offset = i * DirectoryEntrySize;
                if (i < entries.Count)
                    entries[i].Write(directory, offset);
                else
                {
                    PutUInt32(directory, offset + 0x44, NoStream);
                    PutUInt32(directory, offset + 0x48, NoStream);
                    PutUInt32(directory, offset + 0x4C, NoStream);
                }
            }
            uint firstDirectorySector = AddChain(directory, directory.Length);

            var miniFatBytes = new byte[miniFat.Count * 4];
            for (int i = 0; i < miniFat.Count; i++)
                PutUInt32(miniFatBytes, i * 4, miniFat[i]);
            uint firstMiniFatSector = AddChain(miniFatBytes, miniFatBytes.Length);
            int miniFatSectorCount = (miniFatBytes.Length + sectorSize - 1) / sectorSize;

            int fatSectorCount = 0;
            while (fatSectorCount * (sectorSize / 4) < sectors.Count + fatSectorCount)
                fatSectorCount++;
            if (fatSectorCount > 109)
                throw new NotSupportedException("The compound file is too large to be written.");
            uint firstFatSector = (uint)sectors.Count;
            for (int i = 0; i < fatSectorCount; i++)
                fat.Add(0xFFFFFFFD);
            while (fat.Count < fatSectorCount * (sectorSize / 4))
                fat.Add(NoStream);

            var header = new byte[HeaderSize];
            PutUInt32(header, 0, 0xE011CFD0);
            PutUInt32(header, 4, 0xE11AB1A1);
            PutUInt16(header, 0x18, 0x003E);
            PutUInt16(header, 0x1A, 0x0003);
            PutUInt16(header, 0x1C, 0xFFFE);
            PutUInt16(header, 0x1E, 9);
            PutUInt16(header, 0x20, 6);
            PutUInt32(header, 0x2C, (uint)fatSectorCount);
            PutUInt32(header, 0x30, firstDirectorySector);
            PutUInt32(header, 0x38, miniStreamCutoff);
            PutUInt32(header, 0x3C, firstMiniFatSector);
            PutUInt32(header, 0x40, (uint)miniFatSectorCount);
            PutUInt32(header, 0x44, EndOfChain);
            for (int i = 0; i < 109; i++)
                PutUInt32(header, 0x4C + i * 4, i < fatSectorCount ? firstFatSector + (uint)i : NoStream);

            stream.Write(header, 0, header.Length);
            foreach (byte[] sector in sectors)
                stream.Write(sector, 0, sector.Length);
            var fatBytes = new byte[fat.Count * 4];
            for (int i = 0; i < fat.Count; i++)
                PutUInt32(fatBytes, i * 4, fat[i]);
            stream.Write(fatBytes, 0, fatBytes.Length);
        }

        private static void AddDirectoryChildren(DirectoryRecord parent, Ole2Storage storage, List<DirectoryRecord> entries)
        {
            var children = new List<DirectoryRecord>();
            for (int i = 0; i < storage.Count; i++)
                children.Add(new DirectoryRecord(storage[i], storage[i] is Ole2Storage ? (byte)1 : (byte)2));
            children.Sort((x, y) => x.Name.Length != y.Name.Length
                ? x.Name.Length.CompareTo(y.Name.Length)
                : string.CompareOrdinal(x.Name.ToUpperInvariant(), y.Name.ToUpperInvariant()));
            foreach (DirectoryRecord child in children)
            {
                child.Id = (uint)entries.Count;
                entries.Add(child);
            }
            int maxDepth = 0;
            while ((2 << maxDepth) - 1 < children.Count)
                maxDepth++;
            parent.Child = Link(children, 0, children.Count - 1, 0, maxDepth);
            foreach (DirectoryRecord child in children)
            {
                if (child.Entry is Ole2Storage childStorage)
                    AddDirectoryChildren(child, childStorage, entries);
            }
        }

        /// <summary>
        /// A balanced tree of the sorted entries; the nodes of the deepest level are red, all
        /// others black, so every path holds the same number of black nodes.
        /// </summary>
        private static uint Link(List<DirectoryRecord> children, int low, int high, int depth, int maxDepth)
        {
            if (low > high)
                return NoStream;
            int middle = (low + high + 1) / 2;
            DirectoryRecord node = children[middle];
            node.Color = (byte)(depth > 0 && depth == maxDepth ? 0 : 1);
            node.Left = Link(children, low, middle - 1, depth + 1, maxDepth);
            node.Right = Link(children, middle + 1, high, depth + 1, maxDepth);
            return node.Id;
        }

        private static void PutUInt16(byte[] buffer, int offset, int value)
        {
            buffer[offset] = (byte)value;
            buffer[offset + 1] = (byte)(value >> 8);
        }

        private static void PutUInt32(byte[] buffer, int offset, uint value)
        {
            buffer[offset] = (byte)value;
            buffer[offset + 1] = (byte)(value >> 8);
            buffer[offset + 2] = (byte)(value >> 16);
            buffer[offset + 3] = (byte)(value >> 24);
        }

        private sealed class DirectoryRecord
        {
            public DirectoryRecord(Ole2DirectoryEntry entry, byte type)
            {
                Entry = entry;
                Type = type;
                Name = entry.Name.Length > 31 ? entry.Name.Substring(0, 31) : entry.Name;
                Data = (entry as Ole2Stream)?.GetData() ?? new byte[0];
            }

            public Ole2DirectoryEntry Entry { get; }
            public byte Type { get; }
            public string Name { get; }
            public byte[] Data { get; }
            public uint Id { get; set; }
            public byte Color { get; set; } = 1;
            public uint Left { get; set; } = NoStream;
            public uint Right { get; set; } = NoStream;
            public uint Child { get; set; } = NoStream;
            public uint Start { get; set; }
            public long Size { get; set; }

            public void Write(byte[] buffer, int offset)
            {
                byte[] name = Encoding.Unicode.GetBytes(Name);
                System.Buffer.BlockCopy(name, 0, buffer, offset, name.Length);
                PutUInt16(buffer, offset + 0x40, name.Length + 2);
                buffer[offset + 0x42] = Type;
                buffer[offset + 0x43] = Color;
                PutUInt32(buffer, offset + 0x44, Left);
                PutUInt32(buffer, offset + 0x48, Right);
                PutUInt32(buffer, offset + 0x4C, Child);
                PutUInt32(buffer, offset + 0x74, Start);
                PutUInt32(buffer, offset + 0x78, (uint)Size);
            }
        }

        private static int SectorOffset(uint sector, int sectorSize) => (int)((sector + 1) * (long)sectorSize);

        private static string ReadName(byte[] directory, int offset)
        {
            int length = BitConverter.ToUInt16(directory, offset + 0x40);
            return length > 2 ? Encoding.Unicode.GetString(directory, offset, Math.Min(length, 64) - 2) : string.Empty;
        }

        /// <summary>
        /// The bytes of a chain of sectors; a negative size takes the whole chain.
        /// </summary>
        private static byte[] ReadChain(byte[] data, IList<uint> fat, uint start, int sectorSize, long size)
        {
            var result = new MemoryStream();
            var visited = new HashSet<uint>();
            for (uint sector = start; sector < EndOfChain - 2 && sector < fat.Count && visited.Add(sector); sector = fat[(int)sector])
            {
                int offset = SectorOffset(sector, sectorSize);
                result.Write(data, offset, Math.Min(sectorSize, data.Length - offset));
                if (size >= 0 && result.Length >= size)
                    break;
            }
            if (size >= 0 && result.Length > size)
                result.SetLength(size);
            return result.ToArray();
        }

        private static byte[] ReadMiniChain(byte[] miniStream, uint[] miniFat, uint start, int miniSectorSize, long size)
        {
            var result = new MemoryStream();
            var visited = new HashSet<uint>();
            for (uint sector = start; sector < EndOfChain - 2 && sector < miniFat.Length && result.Length < size && visited.Add(sector); sector = miniFat[sector])
            {
                int offset = (int)sector * miniSectorSize;
                if (offset >= miniStream.Length)
                    break;
                result.Write(miniStream, offset, Math.Min(miniSectorSize, miniStream.Length - offset));
            }
            if (result.Length > size)
                result.SetLength(size);
            return result.ToArray();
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
