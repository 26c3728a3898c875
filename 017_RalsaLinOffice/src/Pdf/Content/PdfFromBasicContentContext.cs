/*
 * Wraps a typed content context and acts as the operator-level content context for it. The
 * operator methods in the other parts of this partial class resolve resources, check operands and
 * then call the wrapped context. Stream-level callbacks, events and disposal are forwarded
 * unchanged, and all operand failures meet in the private InvalidOperation.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.IO.Serialization;

namespace RalsaLin.Office.Pdf.Content
{
    internal sealed partial class PdfFromBasicContentContext : IPdfBasicContentContext, IDisposable
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IPdfContentContext context;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfContentResources resources;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfInvalidContentOperationAction invalidOperationAction;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool isDisposed;

        /// <summary>
        /// Nothing is null-checked, and every operator dereferences context and resources, so both
        /// must be non-null.
        /// </summary>
        internal PdfFromBasicContentContext(IPdfContentContext context, PdfContentResources resources,
            PdfInvalidContentOperationAction invalidOperationAction)
        {
            this.context = context;
            this.resources = resources;
            this.invalidOperationAction = invalidOperationAction;
        }

        public PdfStreamLineInfo LineInfo
        {
            get { return context.LineInfo; }
        }

        /// <summary>
        /// Handlers are attached to the wrapped context directly; this class stores none.
        /// </summary>
        public event EventHandler<PdfStreamLineInfoRequestedEventArgs> LineInfoRequested
        {
            add { context.LineInfoRequested += value; }
            remove { context.LineInfoRequested -= value; }
        }

        public event EventHandler DisposeRequested
        {
            add { context.DisposeRequested += value; }
            remove { context.DisposeRequested -= value; }
        }

        public void InvalidOperation(PdfBasicContentOperation operation, PdfInvalidContentOperationInfo details)
        {
            context.InvalidOperation(operation, details);
        }

        public void UnknownOperation(string @operator, PdfBasicContentOperandList operands)
        {
            context.UnknownOperation(@operator, operands);
        }

        public void BreakStream()
        {
            context.BreakStream();
        }

        public void Comment(string comment)
        {
            context.Comment(comment);
        }

        /// <summary>
        /// The flag makes repeated Dispose calls dispose the wrapped context only once.
        /// </summary>
        public void Dispose()
        {
            if (isDisposed)
            {
                return;
            }

            isDisposed = true;
            context.Dispose();
        }

        /// <summary>
        /// Builds the operation from the operator and its operands, tags it InvalidOperandValue,
        /// and adds the operator's page from PdfContentOperationInfoHelper. Under ReportInvalid it
        /// is reported and control returns to the caller, which must then return itself. Under any
        /// other action, IgnoreAndCorrectOperand included, it throws
        /// PdfInvalidContentOperationException.
        /// </summary>
        private void InvalidOperation(PdfContentOperator @operator, string message, int operandIndex, params PdfBasicObject[] operands)
        {
            var operation = new PdfBasicContentOperation(@operator, PdfBasicContentOperandList.Create(operands));
            var details = new PdfInvalidContentOperationInfo(PdfInvalidContentOperationCode.InvalidOperandValue, message,
                operandIndex, PdfContentOperationInfoHelper.GetInfo(@operator).Page);
            if (invalidOperationAction == PdfInvalidContentOperationAction.ReportInvalid)
            {
                InvalidOperation(operation, details);
                return;
            }

            throw new PdfInvalidContentOperationException(operation, details);
        }
    }
}
