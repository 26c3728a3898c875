namespace RalsaLin.Drawing
{
    /// <summary>
    /// Specifies the page direction.
    /// </summary>
    internal enum XPageDirection
    {
        /// <summary>
        /// Specifies that the page contents flows from 
        /// the top to the bottom of the page, like in a typical text page.
        /// </summary>
        Downwards,

        /// <summary>
        /// Specifies that the page contents flows from 
        /// the bottom to the top of the page, like in a spreadsheet.
        /// </summary>
        Upwards,
    }
}
