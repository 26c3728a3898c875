namespace RalsaLin.Drawing
{
    /// <summary>
    /// Specifies how to proceed with the first figure of a path, if the path is extended.
    /// </summary>
    internal enum PathStart
    {
        /// <summary>
        /// Moves the current point to the first point of the first figure (the addition is geometrically continuous).
        /// </summary>
        MoveTo1st,

        /// <summary>
        /// Draws a line from the current point to the first point of the first figure (the addition is geometrically separated).
        /// </summary>
        LineTo1st,

        /// <summary>
        /// Ignores the first point of the first figure (the addition is geometrically continuous if the first figure is not closed).
        /// </summary>
        Ignore1st,
    }
}
