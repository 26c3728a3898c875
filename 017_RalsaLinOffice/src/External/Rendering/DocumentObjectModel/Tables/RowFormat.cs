/*
 * Holds mutable per-row settings with defaults of automatic height, breakable, not a header, no
 * forced break and no keep-with-next. GridBefore and GridAfter start at zero. SetHeight returns a
 * copy with only the height replaced, so the original instance is left unchanged for anyone else
 * holding it.
 */
namespace External.Rendering.DocumentObjectModel.Tables
{
    using System.Diagnostics;

    [DebuggerDisplay("Height = {Height}, IsHeader = {IsHeader}, IsBreakable = {IsBreakable}, BreakBefore = {BreakBefore}, KeepWithNext = {KeepWithNext}")]
    internal sealed class RowFormat
    {
        public RowFormat()
        {
            this.Height = RowHeight.Auto;
            this.IsHeader = false;
            this.IsBreakable = true;
            this.BreakBefore = false;
            this.KeepWithNext = false;
        }

        public RowHeight Height { get; set; }
        
        public bool IsHeader { get; set; }
        
        public bool IsBreakable { get; set; }

        public bool BreakBefore { get; set; }
        
        public bool KeepWithNext { get; set; }

        public int GridBefore { get; set; }

        public int GridAfter { get; set; }

        /// <summary>
        /// Every property is copied, so a property added later must also be added here or it will
        /// reset to its default in the copy.
        /// </summary>
        public RowFormat SetHeight(RowHeight height)
        {
            return new RowFormat
            {
                Height = height,
                IsHeader = this.IsHeader,
                IsBreakable = this.IsBreakable,
                BreakBefore = this.BreakBefore,
                KeepWithNext = this.KeepWithNext,
                GridBefore = this.GridBefore,
                GridAfter = this.GridAfter
            };
        }
    }
}
