using System;

namespace RalsaLin.Office.Pdf.Content
{
    /// <summary>
    /// Specifies modes used when rendering PDF content.
    /// </summary>
    [Flags]
    internal enum PdfRenderingModes
    {
        /// <summary>
        /// No rendering mode.
        /// </summary>
        None = 0,

        /// <summary>
        /// Fill rendering mode.
        /// </summary>
        Fill = 1,

        /// <summary>
        /// Stroke rendering mode.
        /// </summary>
        Stroke = 2,

        /// <summary>
        /// Clip rendering mode.
        /// </summary>
        Clip = 4
    }
}
