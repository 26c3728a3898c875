/*
 * One Transform of a Reference: its Algorithm URI plus an optional callback that writes child
 * content inside the Transform element.
 */
using System;
using System.Xml;
namespace RalsaLin.Cryptography.Xml
{
    internal class Transform
    {
        public string Algorithm { get; }
        public Action<XmlWriter> AdditionalContent { get; }
        public Transform(string algorithm, Action<XmlWriter> additionalContent = null)
        {
            Algorithm = algorithm;
            AdditionalContent = additionalContent;
        }
    }
}
