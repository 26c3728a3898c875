/*
 * Lazily loads and caches one parsed geometry per geometry type. On a first request, the XML entry
 * named after the serialized enum value is read from an embedded zipped resource and parsed by
 * AdjustGeometrySerializer. Later requests return the same cached instance.
 */
using RalsaLin.Office.Compression;
using RalsaLin.Office.Xml;

namespace RalsaLin.Office.DrawingML
{
    internal static class AdjustGeometries
    {
        private static readonly AdjustGeometry[] items = new AdjustGeometry[187];

        public static AdjustGeometry Get(AdjustGeometryType geometryType)
        {
            // The enum value is used directly as the array index, so it must be below the array
            // length of 187.
            int index = (int)geometryType;
            var geometry = items[index];

            if (geometry == null)
            {
                // The slot is checked again under the lock, so two threads that both saw null do
                // not both load and store the entry.
                lock (items)
                {
                    geometry = items[index];

                    if (geometry == null)
                    {
                        using (var stream = typeof(AdjustGeometries).Assembly.GetManifestResourceStream("GemBox.DrawingML.AdjustGeometries.zip", XEnumSerializer.Serialize(geometryType) + ".xml"))
                        {
                            items[index] = geometry = AdjustGeometrySerializer.Deserialize(stream);
                        }
                    }
                }
            }

            return geometry;
        }
    }
}
