/*
 * Pairs a WPF Typeface with its GlyphTypeface to answer three font questions: whether a character
 * has a glyph, whether the face matches a requested italic/bold combination, and whether the space
 * glyph has outline geometry. That last answer is computed on first access and kept in a nullable
 * field, so the outline is built at most once per instance.
 */
namespace External.Rendering.Extensions
{
  internal sealed class CachedTypeface
  {
    public CachedTypeface(System.Windows.Media.Typeface typeface, System.Windows.Media.GlyphTypeface glyphTypeface)
    {
      this.typeface = typeface;
      this.glyphTypeface = glyphTypeface;
    }

    public System.Windows.Media.Typeface Typeface
    {
      get { return this.typeface; }
    }

    public bool WhitespaceHasOutlines
    {
      get
      {
        // Null means the value has not been computed yet.
        if (this.whitespaceHasOutlines == null)
          this.whitespaceHasOutlines = ReadWhitespaceHasOutlines();

        return this.whitespaceHasOutlines.Value;
      }
    }

    public bool ContainsGlyph(char c)
    {
      ushort glyphIndex;
      return this.glyphTypeface.CharacterToGlyphMap.TryGetValue(c, out glyphIndex);
    }

    public bool IsItalicBold(bool italic, bool bold)
    {
      // The match is exact: asking for neither italic nor bold requires Normal style and Normal
      // weight, so a SemiBold face matches no combination.
      return this.typeface.Style == (italic ? System.Windows.FontStyles.Italic : System.Windows.FontStyles.Normal)
        && this.typeface.Weight == (bold ? System.Windows.FontWeights.Bold : System.Windows.FontWeights.Normal);
    }

    bool ReadWhitespaceHasOutlines()
    {
      // A font that maps no glyph to the space character has no whitespace outlines.
      ushort spaceGlyph;
      if (!this.glyphTypeface.CharacterToGlyphMap.TryGetValue(' ', out spaceGlyph))
        return false;
      var geometry = this.glyphTypeface.GetGlyphOutline(spaceGlyph, 1, 1);
      return geometry != null && !geometry.IsEmpty();
    }

    public override string ToString()
    {
      var typeface = this.Typeface;
      return typeface.FontFamily + ":" + typeface.Style + ":" + typeface.Weight + ":" + typeface.Stretch;
    }

    readonly System.Windows.Media.Typeface typeface;
    readonly System.Windows.Media.GlyphTypeface glyphTypeface;
    bool? whitespaceHasOutlines;
  }
}
