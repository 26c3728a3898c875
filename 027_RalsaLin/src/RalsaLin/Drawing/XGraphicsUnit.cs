namespace RalsaLin.Drawing
{
    /// <summary>
    /// Specifies the unit of measure for the given page in PDF.<br />
    /// Content units are 1/72 inch respectively 0.3527777... mm.
    /// </summary>
    internal enum XGraphicsUnit
    {
        /// <summary>
        /// Specifies the world coordinate system unit as the unit of measure.
        /// </summary>
        Point,

        /// <summary>
        /// Specifies the inch as the unit of measure.
        /// </summary>
        Inch,

        /// <summary>
        /// Specifies the millimeter as the unit of measure.
        /// </summary>
        Millimeter,

        /// <summary>
        /// Specifies the centimeter as the unit of measure.
        /// </summary>
        Centimeter,

        /// <summary>
        /// Specifies the presentation unit as the unit of measure.
        /// World units are supported to simplify generating PDF with code that is shared with another GDI+ rendering pass that requires device pixel.
        /// </summary>
        Presentation,
    }
}
