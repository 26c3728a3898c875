/*
 * Reads and writes uint as XSD text through XmlConvert; out-of-range text such as 4294967296
 * throws OverflowException.
 */
using System.Xml;

namespace RalsaLin.Xml {
    internal sealed class XUInt32Serializer : XSimpleTypeSerializer<uint> {
        public override uint Deserialize(string value) {
            return XmlConvert.ToUInt32(value);
        }

        public override string Serialize(uint value) {
            return XmlConvert.ToString(value);
        }
    }
}
