namespace RalsaLin.Drawing
{
    /// <summary>
    /// Specifies how to render dashed lines.
    /// </summary>
    internal enum XDashStyle
    {
        /// <summary>
        /// No dash pattern (solid line).
        /// </summary>
        Solid,

        /// <summary>
        /// Dashes separated with spaces - like this: "- - - -". 
        /// Depending on the rendering environment an offset 
        /// may be required to achieve equal distances at the line ends.
        /// </summary>
        Dash,

        /// <summary>
        /// Dots separated with spaces - like this: ". . . .".
        /// Depending on the rendering environment an offset 
        /// may be required to achieve equal distances at the line ends.
        /// </summary>
        Dot,

        /// <summary>
        /// Alternate sequence of dashes and dots - like this "-.-.-.-.".
        /// </summary>
        DashDot,

        /// <summary>
        /// Sequence of dash and two consecutive dots - like this "-..-..-..".
        /// </summary>
        DashDotDot,

        /// <summary>
        /// Double line dash style.
        /// </summary>
        Double = 6,

        /// <summary>
        /// User defined dash style.
        /// </summary>
        Custom = 5
    }
}
