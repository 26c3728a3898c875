/*
 * Base for a font that holds several glyph fonts reached by index; it always reports itself as a
 * collection, never as a glyph font.
 */
using System;

namespace RalsaLin.Drawing.Text.Fonts
{
  internal abstract class CollectionGlyphFont : Font
  {
    public abstract int FontCount { get; }

    public sealed override bool IsCollection => true;

    public GlyphFont this[int index] => this.GetItemCore(index);

    protected abstract GlyphFont GetItemCore(int index);

    public sealed override bool IsGlyph => base.IsGlyph;

    public sealed override Uri FontUri => base.FontUri;
  }
}
