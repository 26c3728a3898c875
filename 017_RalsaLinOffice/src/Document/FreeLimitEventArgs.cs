/*
 * Event data naming the document whose free limit was reached; FreeLimitReachedAction is the only
 * value a handler can set.
 */
using System;

namespace RalsaLin.Office.Document
{
    public sealed class FreeLimitEventArgs : EventArgs
    {
        readonly DocumentModel document;

        public FreeLimitReachedAction FreeLimitReachedAction { get; set; }

        internal FreeLimitEventArgs(DocumentModel document)
        {
            if (document == null)
                throw new ArgumentNullException("document");

            this.document = document;
        }

        public DocumentModel Document
        {
            get { return document; }
        }
    }
}
