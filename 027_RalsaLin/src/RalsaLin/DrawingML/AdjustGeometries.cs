/*
 * Loads each preset shape geometry on first request and caches it by enum value. The geometry is
 * read from an XML entry inside an embedded zip resource. Later calls return the cached instance.
 */
using System.IO;
using RalsaLin.Compression;
using RalsaLin.Xml;

namespace RalsaLin.DrawingML;

static class AdjustGeometries
{
    /// <summary>
    /// One slot per geometry type, indexed by the enum's integer value. A value outside 0..0xBA
    /// throws IndexOutOfRangeException.
    /// </summary>
    static readonly AdjustGeometry?[] items = new AdjustGeometry[0xBB];

    public static AdjustGeometry Get(AdjustGeometryType geometryType)
    {
        int index = (int)geometryType;
        AdjustGeometry? item = items[index];

        // Double-checked locking: the lock-free read serves cached items. The second read inside
        // the lock stops two threads from both loading the same entry.
        if (item is null)
        {
            lock (items)
            {
                item = items[index];

                if (item is null)
                {
                    // The entry name is the serialized enum value plus ".xml", looked up inside
                    // the embedded archive.
                    using (Stream stream = typeof(AdjustGeometries).Assembly.GetManifestResourceStream("RalsaLin.DrawingML.AdjustGeometries.zip", XEnumSerializer.Serialize(geometryType) + ".xml"))
                    {
                        item = AdjustGeometrySerializer.Deserialize(stream);
                        items[index] = item;
                    }
                }
            }
        }

        return item;
    }
}
