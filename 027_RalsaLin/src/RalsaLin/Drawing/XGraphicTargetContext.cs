namespace RalsaLin.Drawing
{
    /// <summary>
    /// Specifies the target context of the graphics.
    /// </summary>
    internal enum XGraphicTargetContext
    {
        /// <summary>
        /// The GDI+ context.
        /// </summary>
        GDI = 1,

        /// <summary>
        /// The WPF context.
        /// </summary>
        WPF = 2,
    }
}
