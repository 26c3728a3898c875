/*
 * Describes why a content operation is invalid: a code, a message and the index of the faulty
 * operand. It also keeps a page number, used only to build the help link through
 * Messages.GetHelpLink.
 */
namespace RalsaLin.Office.Pdf.Content
{
    using RalsaLin.Office.Pdf;
    using System.Diagnostics;

    internal sealed class PdfInvalidContentOperationInfo
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly int page;

        public PdfInvalidContentOperationCode Code { get; }

        public string Message { get; }

        public int OperandIndex { get; }

        internal PdfInvalidContentOperationInfo(
            PdfInvalidContentOperationCode code,
            string message,
            int operandIndex,
            int page)
        {
            this.Code = code;
            this.Message = message;
            this.OperandIndex = operandIndex;
            this.page = page;
        }

        /// <summary>
        /// For errors that no single operand causes; OperandIndex becomes -1.
        /// </summary>
        internal PdfInvalidContentOperationInfo(
            PdfInvalidContentOperationCode code,
            string message, int page)
            : this(code, message, -1, page)
        {
        }

        public string HelpLink =>
            Messages.GetHelpLink(this.page, false);
    }
}
