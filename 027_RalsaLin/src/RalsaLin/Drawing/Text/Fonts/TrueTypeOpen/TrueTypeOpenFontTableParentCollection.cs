/*
 * List of fonts that serves as a table's parent once more than one font owns it. Add appends and
 * returns the same list. Remove shrinks it and returns the single remaining font once only one is
 * left.
 */
using System.Collections.Generic;
using System.Diagnostics;

namespace RalsaLin.Drawing.Text.Fonts.TrueTypeOpen
{
    internal sealed class TrueTypeOpenFontTableParentCollection : List<TrueTypeOpenFont>, ITrueTypeOpenFontTableParent
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public TrueTypeOpenFont Font
        {
            get
            {
                // Reports the first font as the table's font; this throws if the list is empty.
                return this[0];
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IEnumerable<TrueTypeOpenFont> ITrueTypeOpenFontTableParent.Fonts
        {
            get
            {
                return this;
            }
        }

        ITrueTypeOpenFontTableParent ITrueTypeOpenFontTableParent.Add(TrueTypeOpenFont font)
        {
            Add(font);
            return this;
        }

        ITrueTypeOpenFontTableParent ITrueTypeOpenFontTableParent.Remove(TrueTypeOpenFont font)
        {
            Remove(font);
            // When exactly one font remains, that font is returned as the new parent, so the table
            // goes back to the single-font form; with zero or several left, the list stays the
            // parent.
            if (Count == 1)
            {
                return Font;
            }
            return this;
        }
    }
}
