/*
 * Immutable pair of a horizontal string alignment and a line alignment; Default uses Near with
 * baseline alignment.
 */
namespace RalsaLin.Office.Drawing.Legacy
{
    internal readonly struct StringFormat
    {
        public StringFormat(StringAlignment alignment, LineAlignment lineAlignment)
        {
            this.Alignment = alignment;
            this.LineAlignment = lineAlignment;
        }

        public StringAlignment Alignment { get; }

        public LineAlignment LineAlignment { get; }

        public static readonly StringFormat Default = new StringFormat(StringAlignment.Near, LineAlignment.BaseLine);
    }
}
