namespace RalsaLin.Drawing
{
    using System;

    /// <summary>
    /// Specifies how text is aligned vertically in relation to a layout rectangle.
    /// </summary>
    [Flags]
    internal enum XStringFormatFlags
    {
        /// <summary>
        /// Includes the trailing space at the end of each line.
        /// </summary>
        MeasureTrailingSpaces = 0x0800
    }
}
