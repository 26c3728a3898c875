/*
 * Hands out font faces for text formatting, keeping one face per standard device font name and one
 * per font URI. A collection may sit on a base collection: a miss is first filled from the base
 * and stored here. Once a stored face reports IsSealed, the next Get replaces it with a new face
 * built on the sealed one, so later additions never change sealed data. AcceptChanges and Seal
 * visit only the faces stored in this collection.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Drawing.Text;

namespace RalsaLin.Office.Pdf.Content.Text.Formatting
{
  internal sealed class PdfBasicFontFaceCollection
  {
    /// <summary>
    /// Optional lower collection. A miss is filled from it and the face it returns is stored here
    /// unchanged, so a face already sealed in the base is wrapped only on the next lookup here.
    /// </summary>
    private readonly PdfBasicFontFaceCollection @base;
    private readonly Dictionary<string, PdfStandardType1FontFace> standardType1FontFaces = new Dictionary<string, PdfStandardType1FontFace>();
    /// <summary>
    /// Uses the comparer below, so URIs that differ only in their fragment get separate faces.
    /// </summary>
    private readonly Dictionary<Uri, PdfTrueTypeOpenFontFace> trueTypeOpenFontFaces = new Dictionary<Uri, PdfTrueTypeOpenFontFace>(UriAndFragmentComparer.Instance);

    private sealed class UriAndFragmentComparer : IEqualityComparer<Uri>
    {
      public static readonly UriAndFragmentComparer Instance = new UriAndFragmentComparer();

      /// <summary>
      /// Uri equality ignores the fragment, so fragments are compared separately: the same file
      /// with fragments #0 and #1 gives two different keys.
      /// </summary>
      public bool Equals(Uri x, Uri y) => x == y && x.Fragment == y.Fragment;

      /// <summary>
      /// The fragment's hash is mixed in only when there is a fragment. This stays consistent with
      /// Equals, because equal keys have equal fragments.
      /// </summary>
      public int GetHashCode(Uri obj)
      {
        int result = obj.GetHashCode();
        string fragment = obj.Fragment;
        if (!string.IsNullOrEmpty(fragment))
          result ^= fragment.GetHashCode();

        return result;
      }
    }

    public PdfBasicFontFaceCollection(PdfBasicFontFaceCollection @base = null) => this.@base = @base;

    /// <summary>
    /// Maps each standard font's PDF name to its enum value, skipping the zero value, so device
    /// font names can be matched to a standard font.
    /// </summary>
    private static readonly Dictionary<string, PdfStandardFontName> standardFontNames =
      Enum.GetValues(typeof(PdfStandardFontName)).Cast<PdfStandardFontName>()
                                                    .Where(name => name != 0)
                                                    .ToDictionary(name => PdfEnum.GetName(name).ToString());

    /// <summary>
    /// Process-wide width cache shared by every collection, indexed by the enum value and filled
    /// lazily by GetStandardFontWidths.
    /// </summary>
    private static Dictionary<char, int>[] standardFontWidths = new Dictionary<char, int>[15];

    private static Dictionary<char, int> GetStandardFontWidths(PdfStandardFontName standardFontName, CharacterMetricsDictionary deviceFontCharacterMetrics)
    {
      int index = (int)standardFontName;
      Dictionary<char, int> result = standardFontWidths[index];
      if (result == null)
      {
        // Advance widths are scaled to thousandths and rounded, so 0.278 becomes 278. The keys are
        // the metric keys cast to char.
        result = deviceFontCharacterMetrics.ToDictionary(entry => (char)entry.Key, entry => (int)Math.Round(entry.Value.AdvanceWidth * 1000));
        standardFontWidths[index] = result;
      }

      return result;
    }

    /// <summary>
    /// Device fonts are resolved by name first. A name that is not stored, cannot come from a base
    /// and is not a standard font falls through to the URI lookup on typeface. Either branch
    /// replaces a sealed stored face with a derived face before returning it.
    /// </summary>
    public PdfBasicFontFace Get(CanonicalCompositeTypeface deviceFont, CanonicalGlyphTypeface typeface)
    {
      if (deviceFont != null)
      {
        string deviceFontName = deviceFont.DeviceFontName;
        if (standardType1FontFaces.TryGetValue(deviceFontName, out PdfStandardType1FontFace standardType1FontFace))
        {
          // A sealed face is left untouched. A new face layered on it takes its place, so
          // characters added from now on go to the new face.
          if (standardType1FontFace.IsSealed)
          {
            standardType1FontFace = new PdfStandardType1FontFace(standardType1FontFace);
            standardType1FontFaces[deviceFontName] = standardType1FontFace;
          }

          return standardType1FontFace;
        }

        if (@base != null)
        {
          // The base's face is stored and returned even when it is sealed; the check above wraps
          // it on the next call.
          standardType1FontFace = (PdfStandardType1FontFace)@base.Get(deviceFont, typeface);
          standardType1FontFaces.Add(deviceFontName, standardType1FontFace);
          return standardType1FontFace;
        }

        // A standard face is built here only when there is no base collection, from the shared
        // widths and the standard font info.
        if (standardFontNames.TryGetValue(deviceFontName, out PdfStandardFontName standardFontName))
        {
          PdfStandardFontInfo standardFontInfo = PdfStandardFonts.GetInfo(standardFontName);
          var standardFontWidths = GetStandardFontWidths(standardFontName, deviceFont.DeviceFontCharacterMetrics);
          standardType1FontFace = new PdfStandardType1FontFace(standardFontInfo, standardFontWidths);

          standardType1FontFaces.Add(deviceFontName, standardType1FontFace);
          return standardType1FontFace;
        }
      }

      Uri key = typeface.Id.FontUri;
      if (!trueTypeOpenFontFaces.TryGetValue(key, out PdfTrueTypeOpenFontFace trueTypeOpenFontFace))
      {
        // On a miss, the face is built from the typeface's font info when there is no base;
        // otherwise it is taken from the base and stored.
        trueTypeOpenFontFaces.Add(key, trueTypeOpenFontFace = @base == null ? new PdfTrueTypeOpenFontFace(typeface.PdfFontInfo) : (PdfTrueTypeOpenFontFace)@base.Get(deviceFont, typeface));
      }
      else if (trueTypeOpenFontFace.IsSealed)
      {
        trueTypeOpenFontFace = new PdfTrueTypeOpenFontFace(trueTypeOpenFontFace);
        trueTypeOpenFontFaces[key] = trueTypeOpenFontFace;
      }

      return trueTypeOpenFontFace;
    }

    public PdfBasicFont GetNotSubsetFont(PdfFontFace fontFace)
    {
      CanonicalTypeface canonicalTypeface = fontFace.GetCanonical();
      // A composite typeface without a device font name falls back to the canonical typeface of
      // Helvetica.
      if (canonicalTypeface.IsComposite && canonicalTypeface.DeviceFontName == null)
        canonicalTypeface = new PdfFontFace("Helvetica").GetCanonical();

      // Composite typefaces go through the device-font branch of Get and glyph typefaces through
      // the URI branch. The chosen face then supplies its non-subset font.
      var fontFaceBase =
        canonicalTypeface.IsComposite
        ? Get(canonicalTypeface as CanonicalCompositeTypeface, null)
        : Get(null, canonicalTypeface as CanonicalGlyphTypeface);

      return fontFaceBase.GetNotSubsetFont();
    }

    /// <summary>
    /// Uses the same fallback and dispatch as GetNotSubsetFont, but returns the face itself.
    /// </summary>
    public PdfBasicFontFace Get(PdfFontFace fontFace)
    {
      CanonicalTypeface canonicalTypeface = fontFace.GetCanonical();
      if (canonicalTypeface.IsComposite && canonicalTypeface.DeviceFontName == null)
        canonicalTypeface = new PdfFontFace("Helvetica").GetCanonical();

      return canonicalTypeface.IsComposite
             ? Get(canonicalTypeface as CanonicalCompositeTypeface, null)
             : Get(null, canonicalTypeface as CanonicalGlyphTypeface);
    }

    /// <summary>
    /// Only faces stored in this collection are visited; faces held by the base are not.
    /// </summary>
    public void AcceptChanges()
    {
      foreach (KeyValuePair<string, PdfStandardType1FontFace> item in standardType1FontFaces)
        item.Value.AcceptChanges();

      foreach (KeyValuePair<Uri, PdfTrueTypeOpenFontFace> item in trueTypeOpenFontFaces)
        item.Value.AcceptChanges();
    }

    /// <summary>
    /// Once a stored face reports IsSealed, Get replaces it with a derived face instead of
    /// returning it.
    /// </summary>
    public void Seal()
    {
      foreach (KeyValuePair<string, PdfStandardType1FontFace> item in standardType1FontFaces)
        item.Value.Seal();

      foreach (KeyValuePair<Uri, PdfTrueTypeOpenFontFace> item in trueTypeOpenFontFaces)
        item.Value.Seal();
    }
  }
}
