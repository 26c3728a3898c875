/*
 * Immutable pair of a horizontal alignment and a line alignment for text.
 */
namespace RalsaLin.Drawing.Legacy
{
    internal readonly struct StringFormat
    {
        public StringFormat(StringAlignment alignment, LineAlignment lineAlignment)
        {
            Alignment = alignment;
            LineAlignment = lineAlignment;
        }

        public StringAlignment Alignment { get; }

        public LineAlignment LineAlignment { get; }

        /// <summary>
        /// Near alignment on the baseline.
        /// </summary>
        public static readonly StringFormat Default = new StringFormat(StringAlignment.Near, RalsaLin.Drawing.Legacy.LineAlignment.BaseLine);
    }
}
