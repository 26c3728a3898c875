/*
 * Wraps a PDF annotation dictionary as a free-text markup annotation. Its content string, callout
 * line (CL), bounds padding (RD) and callout line ending (LE) are kept in the dictionary, and each
 * change asks the lazily created PdfFreeTextAppearance to redraw. SetContent temporarily passes
 * rich formatted text to that appearance through the formattedText field, and the appearance reads
 * the field during Refresh. Cloning copies these entries and clones the callout array when the
 * source belongs to another document.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Drawing;
using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Annotations;

internal sealed class PdfFreeTextAnnotation : PdfMarkupAnnotation
{
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo CLEntryInfo =
        new("CL", PdfValueTypes.Array, 404, PdfVersion.PDF_1_6, PdfValueOptions.Optional);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly PdfDictionaryEntryInfo LEEntryInfo =
        new("LE", PdfValueTypes.Name, 405, PdfVersion.PDF_1_6, PdfValueOptions.Optional);

    /// <summary>
    /// The RD entry is internal because the appearance uses it to compute and resize the content
    /// bounds.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static readonly PdfDictionaryEntryInfo RDEntryInfo =
        new("RD", PdfValueTypes.Array, 405, PdfVersion.PDF_1_6, PdfValueOptions.Optional);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private PdfFreeTextAppearance? appearance;

    /// <summary>
    /// This field is set only for the duration of SetContent. It lets UpdateCore draw the caller's
    /// formatted text instead of rebuilding text from the plain string.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal PdfFormattedText? formattedText;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private PdfPointCollection? calloutLine;

    internal static PdfFreeTextAnnotation Create(PdfRectangle bounds)
    {
        PdfFreeTextAnnotation annotation = new(PdfDictionary.Create());
        annotation.Initialize(bounds);
        return annotation;
    }

    static PdfFreeTextAnnotation()
    {
        PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(
            delegate (PdfDictionary dictionary)
            {
                return new PdfFreeTextAnnotation(dictionary);
            }));
    }

    private PdfFreeTextAnnotation(PdfDictionary dictionary) : base(dictionary)
    {
    }

    private protected override void Initialize(PdfRectangle bounds)
    {
        SetAnnotationType(PdfAnnotationType.FreeText);
        InitializeBounds(bounds);
    }

    public override PdfAnnotationType AnnotationType
    {
        get { return PdfAnnotationType.FreeText; }
    }

    public PdfFreeTextAppearance Appearance
    {
        get { return appearance ??= new(this); }
    }

    private protected override PdfAppearance AppearanceCore
    {
        get { return Appearance; }
    }

    public string? Content
    {
        get { return Contents; }
        set
        {
            // The appearance is marked changed only when the text actually differs.
            if (value != Content)
            {
                Contents = value;
                Appearance.OnChanged();
            }
        }
    }

    /// <summary>
    /// MaxTextWidth is cached because the TextBox and TextCallout layouts in UpdateCore overwrite
    /// it. The field is cleared after Refresh, and the width is then restored so the caller's
    /// object ends as it started. UpdateCore does not dispose text it finds in this field.
    /// </summary>
    public void SetContent(PdfFormattedText? value)
    {
        var cachedMaxTextWidth = value?.MaxTextWidth;
        formattedText = value;
        Content = formattedText?.ToString();
        Appearance.Refresh();
        formattedText = null;
        if (cachedMaxTextWidth.HasValue)
            value!.MaxTextWidth = cachedMaxTextWidth.GetValueOrDefault();
    }

    internal PdfCollection<PdfPoint> CalloutLine
    {
        // The collection is created once and backed by the CL array. Every edit to it marks the
        // appearance changed.
        get { return calloutLine ??= new(PdfArrayProvider.Create(this, CLEntryInfo), OnCalloutLineChanged); }
    }

    private void OnCalloutLineChanged()
    {
        Appearance.OnChanged();
    }

    public PdfPadding BoundsPadding
    {
        get { return PdfPadding.FromArray(dictionary.GetValue<PdfArray>(RDEntryInfo)); }
        set { SetBoundsPadding(RDEntryInfo, value, false); }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal PdfName? LEEntry
    {
        get { return (PdfName?)dictionary[LEEntryInfo]; }
        set { dictionary[LEEntryInfo] = value; }
    }

    internal override PdfAnnotation CreateClone(PdfRectangle bounds)
    {
        return Create(bounds);
    }

    internal override void CloneMembers(PdfAnnotation source)
    {
        base.CloneMembers(source);
        CloneMembers((PdfFreeTextAnnotation)source);
    }

    /// <summary>
    /// Within the same document, the source's CL array is passed through AsSettable(true). Across
    /// documents, it is obtained with GetOrClone for this document.
    /// </summary>
    private void CloneMembers(PdfFreeTextAnnotation source)
    {
        Content = source.Content;
        var array = (PdfArray?)source.dictionary[CLEntryInfo];
        var document = Document;
        if (document == source.Document)
            dictionary[CLEntryInfo] = array?.AsSettable(true);
        else
            dictionary[CLEntryInfo] = array?.GetOrClone(document);
        BoundsPadding = source.BoundsPadding;
        LEEntry = source.LEEntry;
    }
}
