/*
 * Lets foreach walk the current element's attributes through the shared reader; the public
 * GetEnumerator returns the struct itself, while the interface versions box it.
 */
using System.Collections;
using System.Collections.Generic;

namespace RalsaLin.Xml
{
    internal struct XAttributeEnumerable : IEnumerable<XAttribute>
    {
        private readonly XReader reader;

        internal XAttributeEnumerable(XReader reader) => this.reader = reader;

        public XAttributeEnumerator GetEnumerator() => new XAttributeEnumerator(reader);

        IEnumerator<XAttribute> IEnumerable<XAttribute>.GetEnumerator() => (IEnumerator<XAttribute>)GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => (IEnumerator)GetEnumerator();
    }
}
