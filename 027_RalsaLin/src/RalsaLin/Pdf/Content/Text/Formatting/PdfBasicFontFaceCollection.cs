/*
 * Hands out one font face per device font name or per font URI for a document, creating each on
 * first request and caching it in one of two dictionaries. Standard Type 1 faces come from device
 * fonts whose names match a standard font, and their widths are cached statically per font. Other
 * faces are TrueType/OpenType faces keyed by font URI. When a base collection is given, misses are
 * resolved through it and the result is cached here. Once a cached face is sealed, the next
 * request for it stores and returns a new face built from the sealed one, so sealed faces are not
 * handed out again.
 */
namespace RalsaLin.Pdf.Content.Text.Formatting;

using RalsaLin.Pdf.Content.Text;
using RalsaLin.Pdf.Objects;
using System;
using System.Collections.Generic;
using System.Linq;

using Drawing;
using Drawing.Text;

/// <summary>
/// Represents a collection of font face of the current document.
/// </summary>
internal sealed class PdfBasicFontFaceCollection
{
  #region Private class

    /// <summary>
    /// Compares font URIs including their fragment, because Uri equality and hash codes ignore the
    /// fragment; two faces in one font file that differ only by fragment thus get separate entries.
    /// </summary>
    private sealed class UriAndFragmentComparer : IEqualityComparer<Uri>
    {
        public bool Equals(Uri x, Uri y) => x == y && x.Fragment == y.Fragment;

        public int GetHashCode(Uri obj)
        {
            int hashCode = obj.GetHashCode();
            string fragment = obj.Fragment;
            if (!string.IsNullOrEmpty(fragment))
            {
                // Mixes in the fragment hash so the hash agrees with Equals; an empty or null
                // fragment leaves the Uri hash unchanged.
                hashCode ^= fragment.GetHashCode();
            }
            return hashCode;
        }

        public static readonly UriAndFragmentComparer Instance = new UriAndFragmentComparer();
    }

  #endregion

  #region Private fields

    /// <summary>
    /// Maps each standard font's PDF name to its enum value, skipping the zero value, so that a
    /// device font name can be tested for being a standard font.
    /// </summary>
    private static readonly Dictionary<string, PdfStandardFontName> standardFontNames = Enum.GetValues(typeof(PdfStandardFontName)).Cast<PdfStandardFontName>().Where((name) => name != 0).ToDictionary((name) => PdfEnum.GetName(name).ToString());

    /// <summary>
    /// Shared by every collection and filled lazily by GetStandardFontWidths, one slot per standard
    /// font enum value, so each enum value must be below 15.
    /// </summary>
    private static Dictionary<char, int>[] standardFontWidths = new Dictionary<char, int>[15];
    private readonly Dictionary<Uri, PdfTrueTypeOpenFontFace> trueTypeOpenFontFaces = new Dictionary<Uri, PdfTrueTypeOpenFontFace>(UriAndFragmentComparer.Instance);
    private readonly PdfBasicFontFaceCollection? @base;
    private readonly Dictionary<string, PdfStandardType1FontFace> standardType1FontFaces = new Dictionary<string, PdfStandardType1FontFace>();

  #endregion

  #region Public constructors

    /// <summary>
    /// Initializes a new instance of the <see cref="PdfBasicFontFaceCollection"/> class using the specified parameters.
    /// </summary>
    public PdfBasicFontFaceCollection(PdfBasicFontFaceCollection? @base = default)
    {
        this.@base = @base;
    }

  #endregion

  #region Private methods

    private static Dictionary<char, int> GetStandardFontWidths(PdfStandardFontName standardFontName, CharacterMetricsDictionary deviceFontCharacterMetrics)
    {
        int i = (int)standardFontName;
        var widths = standardFontWidths[i];
        if (widths == null)
        {
            // Scales each advance width to thousandths and rounds it, so an advance of 0.5556
            // becomes 556; each character code key is cast to char.
            standardFontWidths[i] = widths = deviceFontCharacterMetrics.ToDictionary((entry) => (char)entry.Key, (entry) => (int)Math.Round(entry.Value.AdvanceWidth * 1000));
        }
        return widths;
    }

  #endregion

  #region Public methods

    /// <summary>
    /// Resolves the device font first; control reaches the typeface path only when deviceFont is
    /// null, or when there is no base collection and its name is not a standard font name, and
    /// typeface must then be non-null.
    /// </summary>
    public PdfBasicFontFace Get(CanonicalCompositeTypeface? deviceFont, CanonicalGlyphTypeface? typeface)
    {
        if (deviceFont is not null)
        {
            string deviceFontName = deviceFont.DeviceFontName;
            if (this.standardType1FontFaces.TryGetValue(deviceFontName, out var fontFace))
            {
                if (fontFace.IsSealed)
                {
                    // The replacement face is built from the sealed one and stored, so later calls
                    // reuse it instead of creating another.
                    this.standardType1FontFaces[deviceFontName] = fontFace = new PdfStandardType1FontFace(fontFace);
                }
                return fontFace;
            }
            if (this.@base is not null)
            {
                // With a base collection, every uncached device font is resolved there and cached
                // here, so the standard-name lookup below is reached only by a collection without
                // a base.
                this.standardType1FontFaces.Add(deviceFontName, fontFace = (PdfStandardType1FontFace)this.@base.Get(deviceFont, typeface));
                return fontFace;
            }
            if (PdfBasicFontFaceCollection.standardFontNames.TryGetValue(deviceFontName, out var fontName))
            {
                this.standardType1FontFaces.Add(deviceFontName, fontFace = new PdfStandardType1FontFace(PdfStandardFonts.GetInfo(fontName), PdfBasicFontFaceCollection.GetStandardFontWidths(fontName, deviceFont.DeviceFontCharacterMetrics)));
                return fontFace;
            }
        }
        // Faces are keyed by font URI together with its fragment, through UriAndFragmentComparer.
        var fontUri = typeface!.Id.FontUri;
        if (!this.trueTypeOpenFontFaces.TryGetValue(fontUri, out var value))
        {
            // An uncached typeface comes from the base collection if there is one; otherwise a new
            // face is built from the typeface's PDF font info.
            var openFontFace = this.@base is not null ? (PdfTrueTypeOpenFontFace)this.@base.Get(deviceFont, typeface) : new PdfTrueTypeOpenFontFace(typeface.PdfFontInfo);
            this.trueTypeOpenFontFaces.Add(fontUri, value = openFontFace);
        }
        else if (value.IsSealed)
        {
            this.trueTypeOpenFontFaces[fontUri] = value = new PdfTrueTypeOpenFontFace(value);
        }

        return value;
    }

    public PdfBasicFont GetNotSubsetFont(PdfFontFace fontFace)
    {
        var typeface = fontFace.GetCanonical();
        // A composite typeface that has no device font name is replaced by the Helvetica typeface
        // before dispatching.
        if (typeface.IsComposite && typeface.DeviceFontName is null)
        {
            typeface = new PdfFontFace("Helvetica").GetCanonical();
        }
        return (typeface.IsComposite ? this.Get((CanonicalCompositeTypeface)typeface, default) : this.Get(default, (CanonicalGlyphTypeface)typeface)).GetNotSubsetFont();
    }

    public PdfBasicFontFace Get(PdfFontFace fontFace)
    {
        var typeface = fontFace.GetCanonical();
        if (typeface.IsComposite && typeface.DeviceFontName is null)
        {
            typeface = new PdfFontFace("Helvetica").GetCanonical();
        }
        // Composite typefaces take the device font path and all others the font URI path.
        return typeface.IsComposite
            ? this.Get((CanonicalCompositeTypeface)typeface, default)
            : this.Get(default, (CanonicalGlyphTypeface)typeface);
    }

    /// <summary>
    /// Accepts all the changes to the font faces of the current document.
    /// </summary>
    public void AcceptChanges()
    {
        // Standard faces accept their changes first, then the URI-keyed faces.
        foreach (var item in this.standardType1FontFaces)
        {
            item.Value.AcceptChanges();
        }
        foreach (var item in this.trueTypeOpenFontFaces)
        {
            item.Value.AcceptChanges();
        }
    }

    /// <summary>
    /// Seal on PdfBasicFontFace accepts changes, marks the face sealed and makes its font
    /// descriptor dictionary deeply read-only; the next Get for a sealed face then creates a
    /// replacement.
    /// </summary>
    public void Seal()
    {
        foreach (var fontFace in this.standardType1FontFaces)
        {
            fontFace.Value.Seal();
        }
        foreach (var fontFace in this.trueTypeOpenFontFaces)
        {
            fontFace.Value.Seal();
        }
    }

  #endregion
}
