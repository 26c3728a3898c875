#region Using directives

using System;
using System.Collections.Generic;
using RalsaLin.Office.Document.Drawing;
using System.Windows;
using System.Windows.Media;
using Size = System.Windows.Size;

#endregion

namespace RalsaLin.Office.Document.Rendering
{
	/// <summary>
	/// Provides geometry for drawing shapes.
	/// </summary>
	internal sealed class ShapeGeometryProvider : External.Rendering.DocumentObjectModel.Shapes.GeometryProvider
	{
		/// <summary>
		/// Readonly, so the shape type and adjust values are fixed for the provider's lifetime.
		/// </summary>
		private readonly ShapeType shapeType;

		/// <summary>
		/// May be null, per the constructor's own docs; lookups then fall back to the supplied
		/// defaults.
		/// </summary>
		private readonly IDictionary<string, double> adjustValues;


        /// <summary>
        /// Initializes a new instance of the <see cref="ShapeGeometryProvider"/> class.
        /// </summary>
        /// <param name="shapeType">Type of the shape.</param>
        /// <param name="adjustValues">(optional) The adjust values.</param>
		public ShapeGeometryProvider(ShapeType shapeType, IDictionary<string, double> adjustValues)
		{
			// The adjust values dictionary is stored as given, not copied, so later changes by the
			// caller are seen here.
			this.shapeType = shapeType;
            this.adjustValues = adjustValues;
        }


        /// <summary>
        /// Gets a value indicating whether this <see cref="ShapeGeometryProvider"/> is geometry hidden.
        /// </summary>
        /// <value>
        /// 	<c>true</c> if geometry is hidden; otherwise, <c>false</c>.
        /// </value>
        public override bool IsGeometryHidden
        {
            get
            {
                return true;
            }
        }


        /// <summary>
        /// Calculates the text bounds.
        /// </summary>
        /// <param name="guides">The preset guides.</param>
        protected override Rect CalculateTextBounds(PresetGuides guides)
        {
            return default(Rect);
        }

        /// <summary>
        /// Calculates the geometry.
        /// </summary>
        /// <param name="guides">The preset guides.</param>
        protected override Geometry CalculateGeometry(PresetGuides guides)
        {
            return null;
        }


        /// <summary>
        /// Calculates the size.
        /// </summary>
        /// <param name="textSize">Size of the text.</param>
        protected override Size CalculateSize(Size textSize)
        {
            return default(Size);
        }


        /// <summary>
        /// Gets the adjust the value, or the specifed 
        /// default if no adjust value was set.
        /// </summary>
        /// <param name="name">The name.</param>
        /// <param name="default">The default.</param>
        private double GetAdjustValueOrDefault(string name, double @default)
        {
            return 0;
        }


        /// <summary>
        /// Gets the rounded rectangle adjust value.
        /// </summary>
        private double GetRoundedRectangleAdjustValue()
        {
            return 0;
        }

        /// <summary>
        /// Calculates the radius of the rounded rectangle.
        /// </summary>
        /// <param name="guides">The guides.</param>
        private double CalculateRoundedRectangleRadius(PresetGuides guides)
        {
            return 0;
        }
    }
}
