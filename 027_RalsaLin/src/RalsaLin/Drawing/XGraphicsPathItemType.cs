namespace RalsaLin.Drawing
{
    /// <summary>
    /// Specifies the types of items that make up an ExGraphicsPath object.
    /// </summary>
    internal enum XGraphicsPathItemType
    {
        /// <summary>
        /// A line.
        /// </summary>
        Lines,

        /// <summary>
        /// A Bézier curve. Requires 3 points.
        /// </summary>
        Beziers,

        /// <summary>
        /// A cardinal spline.
        /// </summary>
        Curve,

        /// <summary>
        /// An arc, i.e. a segment of an ellipse.
        /// </summary>
        Arc,

        /// <summary>
        /// A rectanlge.
        /// </summary>
        Rectangle,

        /// <summary>
        /// A rectangle with rounded corners.
        /// </summary>
        RoundedRectangle,

        /// <summary>
        /// An ellipse.
        /// </summary>
        Ellipse,

        /// <summary>
        /// A polygon.
        /// </summary>
        Polygon,

        /// <summary>
        /// Ends a figure. Subsequently created graphic items are assigned to the next figure in the path.
        /// </summary>
        CloseFigure,

        /// <summary>
        /// Implicitly begins a new figure. This is necessary because an XGraphicsPath 
        /// neither has BeginFigure nor exposes figures. 
        /// </summary>
        StartFigure,
    }
}
