/*
 * Supplies shared dash patterns as tables indexed by integer codes for borders, underlines and
 * line-format dash types. It also picks a pattern for a line-format code and adapts it to the
 * pen's line cap. Patterns for non-flat caps are built once from the flat-cap table through
 * DashStyle.ToDrawingML.
 */
using System;

namespace RalsaLin.Office.Drawing
{
    static class DashStyles
    {
        #region DashStyle fields

        /// <summary>
        /// A zero-length dash followed by a gap of one, used at the start of the border and
        /// underline tables.
        /// </summary>
        static readonly DashStyle Empty = new DashStyle(new double[] { 0, 1 }, 0);

        /// <summary>
        /// The default value has no dash array and zero offset, which DashStyle.IsSolid treats as
        /// solid.
        /// </summary>
        public static readonly DashStyle Solid = default(DashStyle);

        public static readonly DashStyle[] BorderStyle = new DashStyle[]
        {
            Empty,
            Empty,
            Solid,
            new DashStyle(new double[] { 1, 1 }, 0),
            new DashStyle(new double[] { 5, 1 }, 0),
            new DashStyle(new double[] { 3, 3 }, 0),
            new DashStyle(new double[] { 10, 4, 4, 4 }, 0),
            new DashStyle(new double[] { 10, 4, 4, 4, 4, 4 }, 0),
            Solid
        };

        public static readonly DashStyle[] Underline = new DashStyle[]
        {
            Empty,
            Solid,
            Solid,
            new DashStyle(new double[] { 2, 2 }, 0),
            new DashStyle(new double[] { 8, 4 }, 0),
            new DashStyle(new double[] { 8, 2, 2, 2 }, 0),
            new DashStyle(new double[] { 6, 2, 2, 2, 2, 2 }, 0),
            Solid
        };

        #endregion

        #region Public members

        #region Methods

        public static DashStyle FromLineFormatDataDashType(int lineFormatDataDashType, double[] customDashes, PenLineCap lineCap)
        {
            if (customDashes == null)
            {
                // Without custom dashes a preset table is indexed, and a code outside its range
                // throws IndexOutOfRangeException.
                var dashStyleArray = lineCap == PenLineCap.Flat ?
                    LineFormatDataDashType : LineFormatDataDashTypeNotFlatCap;

                return dashStyleArray[lineFormatDataDashType];
            }
            else
            {
                var dashStyle = new DashStyle(customDashes, 0);
                // Custom dashes are adjusted only for round caps, while presets are adjusted for
                // every non-flat cap.
                return (lineCap == PenLineCap.Round) ? dashStyle.ToDrawingML() : dashStyle;
            }
        }

        #endregion

        #endregion

        #region Non-public members

        static readonly DashStyle[] LineFormatDataDashType = new DashStyle[]
        {
            Solid,
            new DashStyle(new double[] { 1, 3 }, 0),
            new DashStyle(new double[] { 4, 3 }, 0),
            new DashStyle(new double[] { 4, 3, 1, 3 }, 0),
            new DashStyle(new double[] { 8, 3 }, 0),
            new DashStyle(new double[] { 8, 3, 1, 3 }, 0),
            new DashStyle(new double[] { 8, 3, 1, 3, 1, 3 }, 0),
            new DashStyle(new double[] { 1, 1 }, 0),
            new DashStyle(new double[] { 3, 1 }, 0),
            new DashStyle(new double[] { 3, 1, 1, 1 }, 0),
            new DashStyle(new double[] { 3, 1, 1, 1, 1, 1 }, 0),
        };

        /// <summary>
        /// Must stay textually after LineFormatDataDashType, because static fields initialize in
        /// order. Each pattern such as {4, 3} becomes {3, 4}, and Solid is returned unchanged.
        /// </summary>
        static readonly DashStyle[] LineFormatDataDashTypeNotFlatCap = Array.ConvertAll(LineFormatDataDashType, dashStyle => dashStyle.ToDrawingML());

        #endregion
    }
}
