/*
 * Holds one key/value pair of a PdfDictionary, shaped for the debugger: the key is hidden, the
 * value is expanded in place, and ToString gives the row text as the key followed by the value's
 * debugger display.
 */
using System.Diagnostics;

namespace RalsaLin.Pdf.Objects
{
    internal struct PdfDictionaryEntry
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public PdfName Key { get; }

        [DebuggerBrowsable(DebuggerBrowsableState.RootHidden)]
        public PdfBasicObject Value { get; }

        public PdfDictionaryEntry(PdfName key, PdfBasicObject value)
        {
            this.Key = key;
            this.Value = value;
        }

        /// <summary>
        /// The string overload goes through PdfName.Create, so the key is a new, non-interned name.
        /// </summary>
        public PdfDictionaryEntry(string key, PdfBasicObject value)
            : this(PdfName.Create(key), value)
        {
        }

        public override string ToString()
        {
            return this.Key.ToString() + " " + this.Value.DebuggerDisplayValue;
        }
    }
}
