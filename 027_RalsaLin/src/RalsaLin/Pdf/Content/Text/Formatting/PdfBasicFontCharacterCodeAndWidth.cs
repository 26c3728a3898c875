namespace RalsaLin.Pdf.Content.Text.Formatting;


using Collections;

/// <summary>
/// Represents a character code and width of the character in the font.
/// </summary>
internal readonly struct PdfBasicFontCharacterCodeAndWidth
{
    /// <summary>
    /// Gets font that draws the character.
    /// </summary>
    /// <value>
    /// The <see cref="PdfBasicFont"/> that draws the character.
    /// </value>
    public PdfBasicFont Font { get; }

    /// <summary>
    /// Gets the high character code.
    /// </summary>
    /// <value>
    /// The high character code.
    /// </value>
    public byte? CharacterCodeHigh { get; }

    /// <summary>
    /// Gets the character code.
    /// </summary>
    /// <value>
    /// The character code.
    /// </value>
    public byte CharacterCode { get; }

    /// <summary>
    /// Gets the width of the character.
    /// </summary>
    /// <value>
    /// The width of the character.
    /// </value>
    public int Width { get; }

    /// <summary>
    /// Gets a value indicating whether the character is empty.
    /// </summary>
    /// <value>
    /// <see langword="true"/> if the character is empty; otherwise, <see langword="false"/>.
    /// </value>
    public bool HasEmptyChars { get; }

    public PdfBasicFontCharacterCodeAndWidth(PdfBasicFont font, byte? characterCodeHigh, byte characterCode, int width, ArrayListSegment<char> chars)
    {
        this.Font = font;
        this.CharacterCodeHigh = characterCodeHigh;
        this.CharacterCode = characterCode;
        this.Width = width;
        this.HasEmptyChars = chars.Count == 0;
    }
}
