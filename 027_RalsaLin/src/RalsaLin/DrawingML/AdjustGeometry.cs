/*
 * Holds one parsed shape geometry: its adjust values, guides, handles, connection sites, text
 * rectangle and drawing paths.
 */
using System;

namespace RalsaLin.DrawingML;

sealed class AdjustGeometry
{
    public AdjustGuide[] Values { get; }
    public AdjustGuide[] Guides { get; }
    public AdjustHandle[] Handles { get; }
    public AdjustConnectionSite[] ConnectionSites { get; }
    public AdjustRect TextRectangle { get; }
    public AdjustPath[] Paths { get; }

    /// <summary>
    /// Missing optional lists become shared empty arrays, so callers can loop over them without
    /// null checks. A missing text rectangle stays at its default value.
    /// </summary>
    public AdjustGeometry(AdjustPath[] paths, AdjustGuide[]? values = null, AdjustGuide[]? guides = null, AdjustHandle[]? handles = null, AdjustConnectionSite[]? connectionSites = null, AdjustRect textRectangle = default)
    {
        Paths = paths;
        Values = values ?? Empty<AdjustGuide>.Array;
        Guides = guides ?? Empty<AdjustGuide>.Array;
        Handles = handles ?? Empty<AdjustHandle>.Array;
        ConnectionSites = connectionSites ?? Empty<AdjustConnectionSite>.Array;
        TextRectangle = textRectangle;
    }
}
