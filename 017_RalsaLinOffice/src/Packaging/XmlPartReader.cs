/*
 * Base class for readers of XML parts: the sealed stream override parses the stream with
 * XNode.Read and hands the parsed root to the subclass's Read(XNode).
 */
using System.IO;
using System.Xml;
using RalsaLin.Office.Xml;

namespace RalsaLin.Office.Packaging
{
    internal abstract class XmlPartReader : PartReader
    {
        protected abstract void Read(XNode root);

        internal XmlPartReader(Part part)
            : base(part)
        {
        }

        protected sealed override void Read(Stream stream)
        {
            var nameTable = this.GetNameTable();
            // Settings are created only when a subclass supplies a name table through
            // GetNameTable; otherwise null is passed to XNode.Read.
            var readerSettings = nameTable == null ? null : new XmlReaderSettings { NameTable = nameTable };
            XNode.Read(stream, this.Read, readerSettings);
        }

        protected virtual XNameTable GetNameTable()
        {
            return null;
        }
    }
}
