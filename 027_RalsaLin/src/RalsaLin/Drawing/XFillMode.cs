namespace RalsaLin.Drawing
{
    /// <summary>
    /// Specifies how the interior                    of a path is determined.
    /// </summary>
    internal enum XFillMode
    {
        /// <summary>
        /// Selects the even-odd rule. This rule determines whether a point is in the fill region by drawing a ray from the point 
        /// to infinity in any direction and counting the number of path segments within the given shape that the ray crosses. 
        /// If this number is odd, the point is in the fill region; if even, the point is outside the fill region.
        /// </summary>
        Alternate,

        /// <summary>
        /// Selects the non-zero winding rule. This rule determines whether a point is in the fill region of the path by drawing 
        /// a ray from that point to infinity in any direction and then examining the places where a segment of the shape crosses 
        /// the ray. Starting with a count of zero, add one each time a segment crosses the ray from left to right and subtract one 
        /// each time a path segment crosses the ray from right to left. After counting the crossings, if the result is zero then the point 
        /// is outside the path. Otherwise, it is inside.
        /// </summary>
        Winding,
    }
}
