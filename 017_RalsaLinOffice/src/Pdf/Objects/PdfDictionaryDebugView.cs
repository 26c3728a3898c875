/*
 * Gives the debugger a flat list of a PdfDictionary's entries. Items copies them into a new array
 * sized by Count through the non-generic ICollection.CopyTo. RootHidden then shows those entries
 * in place of an Items node.
 */
using System;

namespace RalsaLin.Office.Pdf.Objects
{
    [System.Reflection.Obfuscation]
    internal sealed class PdfDictionaryDebugView
    {
        #region Construction

        public PdfDictionaryDebugView(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
        }

        #endregion

        #region Elements

        [System.Diagnostics.DebuggerBrowsableAttribute(System.Diagnostics.DebuggerBrowsableState.RootHidden)]
        public PdfDictionaryEntry[] Items
        {
            get
            {
                var array = new PdfDictionaryEntry[dictionary.Count];
                ((System.Collections.ICollection)dictionary).CopyTo(array, 0);
                return array;
            }
        }

        #endregion

        #region Private fields

        private readonly PdfDictionary dictionary;

        #endregion
    }
}
