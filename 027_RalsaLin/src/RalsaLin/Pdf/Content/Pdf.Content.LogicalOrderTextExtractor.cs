/*
 * Builds a plain string from a tree of content elements by walking it depth-first and appending
 * each text element's characters, while marked-content marks steer the output. Nested
 * reversed-character marks flip runs, a span's replacement text stands in for the text inside it,
 * and tag-suspect ordering reverses what was collected inside it. Between consecutive runs it adds
 * a space or drops a trailing hyphen, judging by horizontal gaps measured in combined transforms.
 * Start marks are matched to end marks through a stack.
 */
namespace RalsaLin.Pdf.Content;

internal sealed class PdfLogicalOrderTextExtractor
{
    private readonly PdfContentElementCollection rootElements;
    private readonly System.Text.StringBuilder sb;

    private readonly System.Collections.Generic.Stack<PdfContentMark> markStack = new();
    /// <summary>
    /// Nesting count of open reversed-character marks; only odd counts reverse appended text.
    /// </summary>
    private int reversedCharsLevel;
    /// <summary>
    /// Replacement text of the open span that owns it; while it is set, text elements append
    /// nothing and only advance previousTextEndX.
    /// </summary>
    private string? actualText;
    private PdfContentMark? actualTextMark;
    /// <summary>
    /// Buffer position where tag-suspect ordering began, or -1 when none is open; while it is set,
    /// spacing between runs is not adjusted.
    /// </summary>
    private int tagSuspectOrderingStartIndex = -1;
    private PdfContentMark? tagSuspectOrderingMark;
    private double previousTextEndX;
    /// <summary>
    /// Starts at double.MaxValue so that the first Math.Min in VisitText picks the current run's
    /// value.
    /// </summary>
    private double previousTextSpaceDisplacement = double.MaxValue;

    internal PdfLogicalOrderTextExtractor(PdfContentElementCollection elements)
    {
        rootElements = elements;
        this.sb = StringBuilderCache.Acquire(16);
    }
    /// <summary>
    /// The builder was acquired in the constructor and is handed to ReleaseAndToString here, so
    /// each extractor yields its text from a single call.
    /// </summary>
    internal string GetText()
    {
        this.VisitElements(this.rootElements, PdfMatrix.Identity);
        return StringBuilderCache.ReleaseAndToString(this.sb);
    }

    private void VisitElements(PdfContentElementCollection elements, PdfMatrix transform)
    {
        foreach (var elem in elements)
        {
            switch (elem.ElementType)
            {
                case PdfContentElementType.Text:
                    this.VisitText((PdfTextContent)elem, transform);
                    break;
                case PdfContentElementType.Mark:
                    this.VisitMark((PdfContentMark)elem);
                    break;
                case PdfContentElementType.Group:
                    this.VisitGroup((PdfContentGroup)elem, transform);
                    break;
                case PdfContentElementType.Form:
                    this.VisitForm((PdfFormContent)elem, transform);
                    break;
                default:
                    this.VisitVisual((PdfVisualContentElement)elem, transform);
                    break;
            }
        }
    }

    /// <summary>
    /// textTransform ends at the run's end point, shifted by its displacement, and visualTransform
    /// at its start; both are in the same space as previousTextEndX.
    /// </summary>
    private void VisitText(PdfTextContent text, PdfMatrix transform)
    {
        transform.Prepend(ref text.transform);
        var baseTransform = text.formatData.Text.Transform;
        var textTransform = text.textTransform;
        textTransform.TranslateHorizontal(text.Displacement);
        textTransform.Append(ref transform);
        textTransform.Prepend(ref baseTransform);
        if (this.actualText is not null)
        {
            if (textTransform.offsetX > this.previousTextEndX)
            { this.previousTextEndX = textTransform.offsetX; }
        }
        else
        {
            var visualTransform = text.textTransform;
            visualTransform.Append(ref transform);
            visualTransform.Prepend(ref baseTransform);

            var oldTextIndex = this.sb.Length;
            text.AppendText(this.sb);
            if ((this.reversedCharsLevel & 1) == 1)
            { this.sb.Reverse(oldTextIndex, this.sb.Length - oldTextIndex); }

            var spaceDisplacement = text.formatData.Text.GetSpaceDisplacement(ref visualTransform);
            // Adjusts only when there is earlier text, this run added characters, neither side of
            // the join is already whitespace and no tag-suspect ordering is open.
            if (oldTextIndex > 0
                && this.sb.Length > oldTextIndex
                && !RalsaLin.Pdf.Objects.IO.PdfCharInfo.IsWhiteSpace(this.sb[oldTextIndex - 1])
                && !RalsaLin.Pdf.Objects.IO.PdfCharInfo.IsWhiteSpace(this.sb[oldTextIndex])
                && this.tagSuspectOrderingStartIndex < 0)
            {
                // Example: the previous run ends at x 100, this one starts at 104 and the smaller
                // space width is 3, so the gap of 4 is at least 3 and a space is inserted.
                // Starting at 20 instead gives -80, at most -3, a jump back such as a new line;
                // that removes a trailing hyphen to join the word, or else adds a space. Gaps
                // strictly between -3 and 3 add nothing.
                var effectiveDisplacement = System.Math.Min(this.previousTextSpaceDisplacement, spaceDisplacement);
                var textOffset = visualTransform.offsetX - this.previousTextEndX;
                if (textOffset >= effectiveDisplacement)
                { this.sb.Insert(oldTextIndex, ' '); }
                else if (textOffset <= -effectiveDisplacement)
                {
                    if (EndsWithHyphen(this.sb, oldTextIndex))
                    { this.sb.Remove(oldTextIndex - 1, 1); }
                    else
                    { this.sb.Insert(oldTextIndex, ' '); }
                }
            }
            // Stored after any space insertion, so the next run measures from this run's end.
            this.previousTextEndX = textTransform.offsetX;
            this.previousTextSpaceDisplacement = spaceDisplacement;
        }
    }
    /// <summary>
    /// True when the character just before the new run is a hyphen-minus or a soft hyphen.
    /// </summary>
    private static bool EndsWithHyphen(System.Text.StringBuilder sb, int textStartIndex)
    {
        if (textStartIndex > 0)
        {
            var c = sb[textStartIndex - 1];
            if (c == '-' || c == '\u00AD')
            { return true; }
        }
        return false;
    }
    internal static bool IsSpace(char c)
        => c == ' ' || c == '\u00A0';
    private void VisitMark(PdfContentMark mark)
    {
        switch (mark.MarkType)
        {
            case RalsaLin.Pdf.Content.Marked.PdfContentMarkType.Start:
                this.markStack.Push(mark);
                switch (mark.Tag.Role)
                {
                    case RalsaLin.Pdf.Content.Marked.PdfContentMarkTagRole.ReversedChars:
                        this.reversedCharsLevel++;
                        break;
                    case RalsaLin.Pdf.Content.Marked.PdfContentMarkTagRole.Span:
                        if (this.actualText is null
                            && mark.Properties.ReplacementText is string replacementText)
                        { this.actualText = replacementText; this.actualTextMark = mark; }
                        break;
                    case RalsaLin.Pdf.Content.Marked.PdfContentMarkTagRole.TagSuspect:
                        if (this.tagSuspectOrderingStartIndex < 0
                            && mark.Properties.TagSuspectOrdering)
                        { this.tagSuspectOrderingStartIndex = this.sb.Length; this.tagSuspectOrderingMark = mark; }
                        break;
                }
                break;
            case RalsaLin.Pdf.Content.Marked.PdfContentMarkType.End:
                // An end mark with no open start is ignored; otherwise the popped start mark, not
                // the end mark, decides what is undone.
                if (this.markStack.Count > 0)
                {
                    mark = this.markStack.Pop();
                    switch (mark.Tag.Role)
                    {
                        case RalsaLin.Pdf.Content.Marked.PdfContentMarkTagRole.ReversedChars:
                            this.reversedCharsLevel--;
                            break;
                        case RalsaLin.Pdf.Content.Marked.PdfContentMarkTagRole.Span:
                            // Only the span whose replacement text is stored appends it.
                            if (mark.Properties.ReplacementText is not null
                                && ReferenceEquals(mark, this.actualTextMark))
                            {
                                this.sb.Append(this.actualText);
                                // Reversal covers only the appended replacement text and uses the
                                // reversed-character level still in effect at the span's end.
                                if ((this.reversedCharsLevel & 1) == 1)
                                { this.sb.Reverse(this.sb.Length - this.actualText!.Length, this.actualText.Length); }
                                this.actualText = null;
                                this.actualTextMark = null;
                            }
                            break;
                        case RalsaLin.Pdf.Content.Marked.PdfContentMarkTagRole.TagSuspect:
                            if (mark.Properties.TagSuspectOrdering
                                && ReferenceEquals(mark, this.tagSuspectOrderingMark))
                            {
                                // Reverses, as one run, every character appended since the
                                // matching start mark.
                                this.sb.Reverse(this.tagSuspectOrderingStartIndex, this.sb.Length - this.tagSuspectOrderingStartIndex);
                                this.tagSuspectOrderingStartIndex = -1;
                                this.tagSuspectOrderingMark = null;
                            }
                            break;
                    }
                }
                break;
        }
    }
    private void VisitGroup(PdfContentGroup group, PdfMatrix transform)
    {
        transform.Prepend(ref group.transform);
        this.VisitElements(group.Elements, transform);
    }
    private void VisitForm(PdfFormContent form, PdfMatrix transform)
    {
        transform.Prepend(ref form.transform);
        // Appends the string form of the form content as it stands, with no spacing, no reversal
        // and no end-position update.
        this.sb.Append(form.Content.ToString());
    }
    private void VisitVisual(PdfVisualContentElement visual, PdfMatrix transform)
    {
        transform.Prepend(ref visual.transform);
        // Under an open replacement span, non-text elements move previousTextEndX forward to their
        // origin, so spacing after the span is measured from the farthest point reached.
        if (this.actualText is not null)
        {
            if (transform.offsetX > this.previousTextEndX)
            { this.previousTextEndX = transform.offsetX; }
        }
    }
}
