/*
 * One SignatureProperty element. Target is required, and null throws ArgumentNullException. Id is
 * optional, and ContentWriter, if set, writes the element's child content.
 */
using System;
using System.Xml;
namespace RalsaLin.Cryptography.Xml
{
    internal class SignatureProperty
    {
        public string Id { get; }
        public string Target { get; }
        public Action<XmlWriter> ContentWriter { get; }
        public SignatureProperty(string id, string target, Action<XmlWriter> contentWriter)
        {
            Id = id;
            Target = target ?? throw new ArgumentNullException();
            ContentWriter = contentWriter;
        }
    }
}
