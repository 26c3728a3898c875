/*
 * Converts DateTimeOffset values to and from XML text with XmlConvert, which uses the XML Schema
 * dateTime format with an offset.
 */
using System.Xml;

namespace RalsaLin.Xml
{
    internal sealed class XDateTimeOffsetSerializer : XSimpleTypeSerializer<System.DateTimeOffset>
    {
        public override System.DateTimeOffset Deserialize(string value) => XmlConvert.ToDateTimeOffset(value);

        public override string Serialize(System.DateTimeOffset value) => XmlConvert.ToString(value);
    }
}
