/*
 * Row layout options whose defaults are automatic height, breakable, not a header, and no forced
 * break or keep-with-next; GridBefore and GridAfter start at 0.
 */
using System.Diagnostics;

namespace External.Rendering.DocumentObjectModel.Tables
{
    [DebuggerDisplay("Height = {Height}, IsHeader = {IsHeader}, IsBreakable = {IsBreakable}, BreakBefore = {BreakBefore}, KeepWithNext = {KeepWithNext}")]
    internal sealed class RowFormat
    {
        public RowHeight Height { get; set; }

        public bool IsHeader { get; set; }

        public bool IsBreakable { get; set; }

        public bool BreakBefore { get; set; }

        public bool KeepWithNext { get; set; }

        public int GridBefore { get; set; }

        public int GridAfter { get; set; }

        public RowFormat()
        {
            Height = RowHeight.Auto;
            IsHeader = false;
            IsBreakable = true;
            BreakBefore = false;
            KeepWithNext = false;
        }

        /// <summary>
        /// Returns a new instance with every option copied and only the height replaced. The
        /// original is left untouched, so formats shared between rows are not changed.
        /// </summary>
        public RowFormat SetHeight(RowHeight height)
        {
            return new RowFormat
                {
                    Height = height,
                    IsHeader = IsHeader,
                    IsBreakable = IsBreakable,
                    BreakBefore = BreakBefore,
                    KeepWithNext = KeepWithNext,
                    GridBefore = GridBefore,
                    GridAfter = GridAfter
                };
        }
    }
}
