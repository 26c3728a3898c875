/*
 * Wraps a PdfDictionary for the debugger and shows it as a flat array of key/value entries;
 * RootHidden on Items lists those entries directly under the dictionary rather than under an Items
 * node.
 */
using System.Diagnostics;
using System.Reflection;

namespace RalsaLin.Pdf.Objects
{
    [Obfuscation]
    internal sealed class PdfDictionaryDebugView
    {
        private readonly PdfDictionary dictionary;

        public PdfDictionaryDebugView(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.RootHidden)]
        public PdfDictionaryEntry[] Items
        {
            get
            {
                // A new array is built on every read, sized from Count and filled through the
                // non-generic ICollection.CopyTo, which requires the dictionary's items to be
                // PdfDictionaryEntry values.
                var result = new PdfDictionaryEntry[this.dictionary.Count];
                ((System.Collections.ICollection)this.dictionary).CopyTo(result, 0);
                return result;
            }
        }
    }
}
