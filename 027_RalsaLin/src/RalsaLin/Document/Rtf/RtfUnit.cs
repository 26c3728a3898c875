namespace RalsaLin.Document.Rtf
{
    /// <summary>
    /// Represents the units of measure.
    /// </summary>
    internal enum RtfUnit
    {
        /// <summary>
        /// One twentieth of a point (1/1440 inch).
        /// </summary>
        Twips,

        /// <summary>
        /// Half point (1/144 inch).
        /// </summary>
        HalfPts,

        /// <summary>
        /// Quarter point (1/288 inch).
        /// </summary>
        QuarterPts,

        /// <summary>
        /// Lines.
        /// </summary>
        Lines,

        /// <summary>
        /// English Metric Unit (1/360000 centimeter).
        /// </summary>
        EMU,

        /// <summary>
        /// 1/100 of a char unit (character units are relative to font size).
        /// </summary>
        CharUnit100,

        /// <summary>
        /// Undefined.
        /// </summary>
        Undefined,
    }
}
