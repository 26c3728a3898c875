/*
 * Supplies a debugger view of a PdfContentElementCollection, exposing its elements as a flat array
 * that RootHidden lists directly under the collection instead of under an Items node.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using System.Diagnostics.CodeAnalysis;
using System.Diagnostics;

namespace RalsaLin.Pdf.Content
{
    [Obfuscation]
    internal sealed class PdfContentElementCollectionDebugView
    {
        private readonly PdfContentElementCollection collection;

        public PdfContentElementCollectionDebugView(PdfContentElementCollection collection)
        {
            this.collection = collection;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.RootHidden)]
        public PdfContentElement[] Items
        {
            get
            {
                // A fresh snapshot is copied on every read, so the array length matches the
                // collection's current Count.
                PdfContentElement[] array = new PdfContentElement[collection.Count];
                collection.CopyTo(array, 0);
                return array;
            }
        }
    }
}
