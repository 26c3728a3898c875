namespace RalsaLin.Drawing
{
    // Dash patterns in units of the pen width.
    internal static class DashStyles
    {
        public static readonly DashStyle Solid = default(DashStyle);
        public static readonly DashStyle Dot = new DashStyle(new[] { 1.0, 1.0 }, 0);
        public static readonly DashStyle Dash = new DashStyle(new[] { 4.0, 3.0 }, 0);
        public static readonly DashStyle DashLargeGap = new DashStyle(new[] { 4.0, 6.0 }, 0);
        public static readonly DashStyle DashDot = new DashStyle(new[] { 4.0, 2.0, 1.0, 2.0 }, 0);
        public static readonly DashStyle DashDotDot = new DashStyle(new[] { 4.0, 2.0, 1.0, 2.0, 1.0, 2.0 }, 0);

        // Indexed by the renderer's Underline values: None, Single, Words, Double, Dotted, Dash,
        // DotDash, DotDotDash.
        public static readonly DashStyle[] Underline = { Solid, Solid, Solid, Solid, Dot, Dash, DashDot, DashDotDot };
    }
}
