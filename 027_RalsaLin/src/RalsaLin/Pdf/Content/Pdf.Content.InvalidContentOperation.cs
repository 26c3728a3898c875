/*
 * Describes a content operation rejected as invalid. The exception pairs the operation with an
 * info object whose message becomes the exception message and whose page value feeds the help
 * link.
 */
namespace RalsaLin.Pdf.Content;

internal sealed class PdfInvalidContentOperationException : PdfException
{
    public PdfBasicContentOperation Operation { get; }

    public PdfInvalidContentOperationInfo Details { get; }

    public PdfInvalidContentOperationException(PdfBasicContentOperation operation, PdfInvalidContentOperationInfo details)
        : base(details.Message, null)
    {
        this.Operation = operation;
        this.Details = details;
    }

    public override string? HelpLink
    {
        get => this.Details.HelpLink;
        // The help link comes only from the details, so assigning it throws NotSupportedException.
        set => throw new System.NotSupportedException();
    }
}
internal sealed class PdfInvalidContentOperationInfo
{
    public PdfInvalidContentOperationCode Code { get; }

    public string Message { get; }

    /// <summary>
    /// Is -1 when the info was built with the constructor that takes no operand index.
    /// </summary>
    public int OperandIndex { get; }

    [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
    private readonly int page;

    internal PdfInvalidContentOperationInfo(PdfInvalidContentOperationCode code, string message, int operandIndex, int page)
    {
        this.Code = code;
        this.Message = message;
        this.OperandIndex = operandIndex;
        this.page = page;
    }
    internal PdfInvalidContentOperationInfo(PdfInvalidContentOperationCode code, string message, int page)
        : this(code, message, -1, page)
    { }


    public string HelpLink => RalsaLin.Pdf.Messages.GetHelpLink(this.page, false);
}
