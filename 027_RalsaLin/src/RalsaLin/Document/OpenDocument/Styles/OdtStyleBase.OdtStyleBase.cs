/*
 * Adds parent links and one-time, parent-first filling to ODT styles.
 */
namespace RalsaLin.Document.OpenDocument.Styles
{
    internal abstract class OdtStyleBase<T> : OdtStyleBase where T : OdtStyleBase<T>
    {
        private bool isMerged = false;

        public T Parent { get; set; }

        public void MergeWithParent(DocumentModel document, OdtReaderContext context)
        {
            // Setting the flag first fills each style at most once and stops a parent chain that
            // loops back. Unnamed styles are flagged but never filled.
            if (isMerged) return;
            this.isMerged = true;
            if (this.Name == null) return;
            if (((OdtStyleBase<T>)this.Parent)?.isMerged == false) Parent.MergeWithParent(document, context);
            this.FillStyles(document, context);
        }

        protected abstract void FillStyles(DocumentModel document, OdtReaderContext context);
    }
}
