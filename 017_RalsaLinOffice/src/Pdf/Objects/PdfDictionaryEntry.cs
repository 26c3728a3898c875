/*
 * Holds one immutable key and value pair of a PDF dictionary, and is the element type the
 * dictionary debug view copies into. The debugger hides the key and shows the value's own
 * contents. ToString joins the key with the value's debugger text.
 */
using System;

namespace RalsaLin.Office.Pdf.Objects
{
    internal struct PdfDictionaryEntry
    {
        #region Construction

        public PdfDictionaryEntry(PdfName key, PdfBasicObject value)
        {
            Key = key;
            Value = value;
        }

        public PdfDictionaryEntry(string key, PdfBasicObject value)
            : this(PdfName.Create(key), value)
        {
        }

        #endregion

        #region Key

        [System.Diagnostics.DebuggerBrowsableAttribute(System.Diagnostics.DebuggerBrowsableState.Never)]
        public PdfName Key { get; }

        #endregion

        #region Value

        [System.Diagnostics.DebuggerBrowsableAttribute(System.Diagnostics.DebuggerBrowsableState.RootHidden)]
        public PdfBasicObject Value { get; }

        #endregion

        #region Object methods

        public override string ToString()
        {
            return Key.ToString() + " " + Value.DebuggerDisplayValue;
        }

        #endregion
    }
}
