/*
 * An immutable holder for one parsed shape geometry: its paths, adjust values, guides, handles,
 * connection sites and text rectangle.
 */
namespace RalsaLin.Office.DrawingML
{
    internal sealed class AdjustGeometry
    {
        /// <summary>
        /// Null optional arrays become shared empty arrays, so callers can loop over them without
        /// checks. The paths array is stored exactly as given and may be null.
        /// </summary>
        public AdjustGeometry(AdjustPath[] paths,
            AdjustGuide[] values = null, AdjustGuide[] guides = null,
            AdjustHandle[] handles = null, AdjustConnectionSite[] connectionSites = null,
            AdjustRect textRectangle = default)
        {
            this.Paths = paths;
            this.Values = values ?? Empty<AdjustGuide>.Array;
            this.Guides = guides ?? Empty<AdjustGuide>.Array;
            this.Handles = handles ?? Empty<AdjustHandle>.Array;
            this.ConnectionSites = connectionSites ?? Empty<AdjustConnectionSite>.Array;
            this.TextRectangle = textRectangle;
        }

        public AdjustGuide[] Values { get; }

        public AdjustGuide[] Guides { get; }

        public AdjustHandle[] Handles { get; }

        public AdjustConnectionSite[] ConnectionSites { get; }

        public AdjustRect TextRectangle { get; }

        public AdjustPath[] Paths { get; }
    }
}
