/*
 * Lightweight view of the attribute an XReader is on; Name and Value are read from the reader on
 * each access.
 */
using System.Diagnostics;

namespace RalsaLin.Xml
{
    internal struct XAttribute
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly XReader reader;

        internal XAttribute(XReader reader) => this.reader = reader;

        public XName Name => new XName(reader);

        public string Value => GetValue<string>();

        public T GetValue<T>() => reader.ReadContent<T>(false);
    }
}
