/*
 * Holds an opaque block of bytes whose length is not stored in the stream. ModuleOffset must be
 * set, through the constructor or the property, before Read, which then reads up to that many
 * bytes. Write emits the bytes alone, with no length. The parameterless constructor leaves
 * ModuleOffset at zero, so Read then yields an empty array.
 */
using RalsaLin.Document.Extensions;
using System;
using System.IO;

namespace RalsaLin.Vba.Records
{
    class PerformanceCache : BaseVbaObject<PerformanceCache>
    {
        public UInt32 ModuleOffset
        {
            get; set;
        }

        public byte[] Cache { get; set; }

        public PerformanceCache() : this(0)
        {
        }

        public PerformanceCache(uint moduleOffset)
        {
            ModuleOffset = moduleOffset;
        }

        public static PerformanceCache CreateEmpty()
        {
            return new PerformanceCache(0)
            {
                Cache = Empty<byte>.Array
            };
        }

        public override void Read(BinaryReader reader)
        {
            Cache = reader.ReadBytes((Int32)ModuleOffset);
        }

        public override void Write(BinaryWriter writer)
        {
            writer.Write(Cache);
        }
    }
}
