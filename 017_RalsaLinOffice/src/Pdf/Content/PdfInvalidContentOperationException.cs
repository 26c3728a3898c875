/*
 * Exception for an invalid content operation that carries the operation and its details; the
 * message and the help link both come from the details.
 */
namespace RalsaLin.Office.Pdf.Content
{
    using RalsaLin.Office.Pdf;
    using System;

    internal sealed class PdfInvalidContentOperationException : PdfException
    {
        public PdfBasicContentOperation Operation { get; }

        public PdfInvalidContentOperationInfo Details { get; }

        public PdfInvalidContentOperationException(
            PdfBasicContentOperation operation,
            PdfInvalidContentOperationInfo details)
            : base(details.Message, null)
        {
            this.Operation = operation;
            this.Details = details;
        }

        public override string HelpLink
        {
            get => this.Details.HelpLink;
            // The link can't be set here, so it always reflects the details object.
            set => throw new NotSupportedException();
        }
    }
}
