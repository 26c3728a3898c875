/*
 * Holds page-level settings for an RTF document: page colour, margins, paper size and hyphenation
 * options.
 */
using System.Windows;
using System.Windows.Media;

namespace RalsaLin.Document.Rtf
{
    internal sealed class RtfDocumentFormat
    {
        public Color PageColor
        {
            get;
            set;
        }

        /// <summary>
        /// Get-only and created with each instance, so callers change these margins in place rather
        /// than assigning a new object.
        /// </summary>
        public PageMargins PageMargins
        {
            get;
        } = new PageMargins();

        public double PaperWidth
        {
            get;
            set;
        } = 612;

        public double PaperHeight
        {
            get;
            set;
        } = 792;

        public HyphenationOptions HyphenationOptions
        {
            get;
        } = new HyphenationOptions();
    }
}
