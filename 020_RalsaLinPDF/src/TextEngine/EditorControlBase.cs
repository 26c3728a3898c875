using System.Collections.Generic;
using System.Windows.Forms;

namespace RalsaLin.PDF.TextEngine
{
    /// <summary>The base of the text engine's parts (CInit, TextEngine2), which use no member of it.</summary>
    internal class EditorControlBase
    {
    }

    /// <summary>
    /// The expression editor control that the term and style dialogs work on: its current style
    /// (gpx), its styles, its selection (PD) and a redraw.
    /// </summary>
    internal class Tern : Control
    {
        /// <summary>The option pushed for a term chosen from a redex list.</summary>
        internal const int opt_redex_list = 1;

        internal readonly GraphicsState gpx = new GraphicsState();

        internal readonly Selection PD = new Selection();

        internal readonly List<string> Styles = new List<string>();

        internal readonly EditorInputControl Input;

        public Tern()
        {
            Input = new EditorInputControl(this);
        }

        /// <summary>Applies the style at the index to the current text (in MathML or not) and makes it current.</summary>
        internal void Change_Style(bool mathml, int index)
        {
            gpx.mathsml = mathml;
            gpx.indexstyle = index;
            Invalidate();
        }

        internal void RefreshCTL() => Invalidate();

        internal sealed class GraphicsState
        {
            /// <summary>The current style's index; negative when there is none.</summary>
            internal int indexstyle = -1;

            internal bool mathsml;
        }

        internal sealed class Selection
        {
            internal int Start, Length;

            internal void UnSelect() => Length = 0;
        }
    }

    /// <summary>
    /// The input stack of an expression editor: the entries typed so far, the current term and its
    /// list of choices; the dialogs read and push its entries.
    /// </summary>
    internal class EditorInputControl
    {
        private readonly Tern owner;
        private readonly Stack<Entry> entries = new Stack<Entry>();

        internal EditorInputControl(Tern owner)
        {
            this.owner = owner;
            entries.Push(new Entry(0));
        }

        internal static EditorInputControl Ref(Tern editor) => editor.Input;

        internal Term curterm { get; set; } = new Term();

        internal void push(int option) => entries.Push(new Entry(option));

        internal Entry peek() => entries.Peek();

        internal List<string> Style_list() => owner.Styles;

        internal sealed class Entry
        {
            internal Entry(int option)
            {
                this.option = option;
            }

            internal readonly int option;

            internal string attribute;
        }

        internal sealed class Term
        {
            internal string[] term_list = new string[0];
        }
    }
}
