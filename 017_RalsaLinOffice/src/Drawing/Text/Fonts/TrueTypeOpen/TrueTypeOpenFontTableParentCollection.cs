/*
 * Lists the fonts that share one table and serves as that table's parent. Font is the first entry.
 * Removing a font can collapse the parent back to the lone remaining font.
 */
using System.Collections.Generic;
using System.Diagnostics;

namespace RalsaLin.Office.Drawing.Text.Fonts.TrueTypeOpen
{
    internal sealed class TrueTypeOpenFontTableParentCollection :
        List<TrueTypeOpenFont>,
        ITrueTypeOpenFontTableParent
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public TrueTypeOpenFont Font => this[0];

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        IEnumerable<TrueTypeOpenFont> ITrueTypeOpenFontTableParent.Fonts => this;

        ITrueTypeOpenFontTableParent ITrueTypeOpenFontTableParent.Add(TrueTypeOpenFont font)
        {
            Add(font);
            return this;
        }

        ITrueTypeOpenFontTableParent ITrueTypeOpenFontTableParent.Remove(TrueTypeOpenFont font)
        {
            Remove(font);
            // With exactly one font left, the table's parent becomes that font itself; otherwise
            // the collection stays.
            return Count == 1
                ? (ITrueTypeOpenFontTableParent)this.Font
                : this;
        }
    }
}
