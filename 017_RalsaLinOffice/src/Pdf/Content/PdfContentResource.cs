/*
 * Base for content resources backed by a basic container; it works out which document owns that
 * container and brings it into a target document. VerifyOrSetOrClone is the shared step. It can
 * first make the source indirect, then keeps the source if it already belongs to the target,
 * adopts it if it belongs to no document, or clones it if it belongs to another document.
 * Subclasses build CloneIfNeededCore on top of it.
 */
namespace RalsaLin.Office.Pdf.Content
{
    using System.Diagnostics;

    using Objects;

    internal abstract class PdfContentResource : PdfObject
    {
        private protected abstract PdfContentResource CloneIfNeededCore(PdfDocument document);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal virtual bool IsSingleton { get { return false; } }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal virtual PdfResourceKey ResourceKey { get; set; }

        public PdfDocument Document
        {
            // Singletons report no document. Otherwise the result is the document attached to the
            // source's root, or null when the source has no root.
            get { return this.IsSingleton ? null : (PdfDocument)this.Source.Root?.AttachedObject; }
        }

        internal PdfContentResource CloneIfNeeded(PdfDocument document)
        {
            return this.CloneIfNeededCore(document);
        }

        internal PdfBasicContainer MakeIndirectIfPossible()
        {
            MakeIndirectIfPossible(this.Source);
            return this.Source;
        }

        /// <summary>
        /// Returns true only when destination is a copy made for the target document. Keeping or
        /// adopting the source returns false.
        /// </summary>
        internal static bool VerifyOrSetOrClone(
            PdfBasicContainer source, PdfDocument document, bool makeIndirect, out PdfBasicContainer destination)
        {
            if (makeIndirect)
                MakeIndirectIfPossible(source);

            var documentOfSource = (PdfDocument)source.Root?.AttachedObject;
            if (documentOfSource == document)
            {
                destination = source;
                return false;
            }

            if (documentOfSource == null)
            {
                // A source with no document is adopted in place by registering its topmost
                // indirect container, or the source itself if it is direct, under the target
                // document.
                document.Dictionary.VerifyOrSetTopmostIndirectDescendantsParent(source.Indirect ?? source);
                destination = source;
                return false;
            }

            // A source from another document is copied through a clone session begun against that
            // document, and the copy is then registered under the target.
            destination = document.BeginClone(documentOfSource).GetOrClone(source);
            document.Dictionary.VerifyOrSetTopmostIndirectDescendantsParent(destination.Indirect ?? destination);
            return true;
        }

        /// <summary>
        /// A container with no parent gets a new indirect object. A child of a direct, writable
        /// collection is made indirect through that parent. A child of an indirect or read-only
        /// parent stays direct, as does any container that is already indirect.
        /// </summary>
        private static void MakeIndirectIfPossible(PdfBasicContainer obj)
        {
            if (!obj.IsIndirect)
            {
                PdfBasicContainer parent = obj.Parent;
                if (parent == null)
                    PdfIndirectObject.Create(obj);
                else if (!parent.IsIndirect && !parent.IsReadOnly)
                    ((PdfBasicCollection)parent).MakeIndirect(obj);
            }
        }
    }
}
