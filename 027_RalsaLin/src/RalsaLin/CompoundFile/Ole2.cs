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
        /// Reads every storage and stream of the compound file in <paramref name="stream"/>.
        /// </summary>
        public void Load(Stream stream, bool leaveOpen)
        {
            byte[] data;
            using (var memoryStream = new MemoryStream())
            {
                stream.CopyTo(memoryStream);
                data = memoryStream.ToArray();
            }
            if (!leaveOpen)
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
