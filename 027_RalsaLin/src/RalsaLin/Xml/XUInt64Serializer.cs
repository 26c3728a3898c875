/*
 * Reads and writes ulong as XSD text through XmlConvert; negative or overflowing text throws.
 */
using System.Xml;

namespace RalsaLin.Xml {
    internal sealed class XUInt64Serializer : XSimpleTypeSerializer<ulong> {
        public override ulong Deserialize(string value) {
            return XmlConvert.ToUInt64(value);
        }

        public override string Serialize(ulong value) {
            return XmlConvert.ToString(value);
        }
    }
}
