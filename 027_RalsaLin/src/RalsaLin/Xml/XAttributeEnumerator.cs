/*
 * Steps through attributes by moving the shared reader itself; Current reads whatever attribute it
 * is on, and Dispose or Reset move it back to the element.
 */
using System.Collections;
using System.Collections.Generic;

namespace RalsaLin.Xml
{
    internal struct XAttributeEnumerator : IEnumerator<XAttribute>
    {
        private readonly XReader reader;

        internal XAttributeEnumerator(XReader reader) => this.reader = reader;

        public XAttribute Current => new XAttribute(reader);

        public bool MoveNext() => reader.MoveToNextAttribute();

        public void Dispose() => reader.MoveToElement();

        public void Reset() => reader.MoveToElement();

        object IEnumerator.Current => Current;
    }
}
