namespace RalsaLin.Pdf.Content.Text.Formatting;


using Collections;

/// <summary>
/// Represents a base class for a PDF simple font face.
/// </summary>
internal abstract class PdfBasicFontFace
{
    #region Protected fields

    protected readonly PdfFontDescriptor fontDescriptor;
    protected bool isNotSubset;

  #endregion

  #region Public properties

    public abstract bool IsNonStandard { get; }

    /// <summary>
    /// Gets a value that indicates whether this font face instance can accept changes.
    /// </summary>
    public bool IsSealed { get; private set; }

    public abstract double UnitFactor { get; }

  #endregion

  #region Public methods

    public abstract PdfBasicFont GetFontCharacterCodeAndWidth(int glyph, ArrayListSegment<char> chars, out byte? characterCodeHigh, out byte characterCode, out int width, out bool addReplacementText);

    public abstract PdfBasicFont GetNotSubsetFont();

    /// <summary>
    /// Accepts the changes to this font face instance.
    /// </summary>
    public abstract void AcceptChanges();

    /// <summary>
    /// Seals this instance.
    /// </summary>
    public virtual void Seal()
    {
        this.AcceptChanges();
        this.IsSealed = true;
        this.fontDescriptor.Dictionary.SetDeepReadOnly();
    }

    #endregion

  #region Protected constructors

    protected PdfBasicFontFace(PdfFontDescriptor fontDescriptor)
    {
        this.fontDescriptor = fontDescriptor;
    }

  #endregion
}
