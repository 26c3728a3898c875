using System.Collections.Generic;
using System.Drawing;

using RalsaLin.Office.OpenXml;

namespace RalsaLin.Office.Document.OpenXml.Drawing
{
	/// <summary>
	/// Holds the VML properties read for a shape or a shape type.
	/// </summary>
	internal sealed class VmlShapeState
	{
		/// <summary>
		/// Gets the preservation data associated with these shape properties.
		/// </summary>
		public PreservedOpenXmlFragment preservationData = VmlReader.CreatePreservedFragment();

		/// <summary>
		/// The shape type is filled by default.
		/// </summary>
		public bool fillOn = true;

		/// <summary>
		/// Set when the fill is explicitly turned off; kept separate from fillOn so a shape can
		/// override the type's default.
		/// </summary>
		public bool fillOff;

		/// <summary>
		/// The shape type is stroked by default.
		/// </summary>
		public bool strokeOn = true;

		/// <summary>
		/// The shape's fill color.
		/// </summary>
		public Color fillColor = Color.White;

		/// <summary>
		/// The shape's stroke color.
		/// </summary>
		public Color strokeColor = Color.Black;

		/// <summary>
		/// The shape's stroke width.
		/// </summary>
		public double strokeWeight = 1;

		/// <summary>
		/// The shape's opacity inside the fill.
		/// </summary>
		public byte? fillOpacity;

		/// <summary>
		/// Set to <see langword="true"/> if the shape is hidden.
		/// </summary>
		public bool hidden;

		/// <summary>
		/// Indicates that a TextBox allows the shape's text to wrap or not for this type of shape.
		/// </summary>
		public bool? wrap;

		/// <summary>
		/// Indicates the direction of the text inside the TextBox for this type of shape.
		/// </summary>
		public TextDirection textBoxDirection;

		/// <summary>
		/// Gets the internal margin in a TextBox for this type of shape.
		/// </summary>
		public Padding? internalMargin;

		/// <summary>
		/// Gets the vertical alignment of the content within the shape.
		/// </summary>
		public VerticalAlignment? verticalAlignment;

		/// <summary>
		/// Indicates whether shape's size will expand to fit its text.
		/// </summary>
		public bool? resizeShapeToFitText;

		/// <summary>
		/// Indicates whether the shape is a horizontal rule.
		/// </summary>
		public bool? horizontalRule;

		/// <summary>
		/// Specifies the text path font family name if any.
		/// </summary>
		public string textpathFontFamily;

		/// <summary>
		/// Specifies the text path font size if any.
		/// </summary>
		public double? textpathFontSize;

		/// <summary>
		/// Indicates whether the shape is a watermark.
		/// </summary>
		public bool isWatermark;

		/// <summary>
		/// Shape adjust values read from VML, keyed by adjust name.
		/// </summary>
		public IDictionary<string, double> adjustValues = new Dictionary<string, double>();

		/// <summary>
		/// Copies this shape type's defaults onto the given shape state, so the shape's own
		/// attributes read afterwards override them. Adjust values, text path font, watermark flag
		/// and preservation data are not copied.
		/// </summary>
		public void SetFromShapeType(VmlShapeState shapeState)
		{
			shapeState.fillOn = fillOn;
			shapeState.fillOff = fillOff;
			shapeState.strokeOn = strokeOn;
			shapeState.fillColor = fillColor;
			shapeState.strokeColor = strokeColor;
			shapeState.strokeWeight = strokeWeight;
			shapeState.fillOpacity = fillOpacity;
			shapeState.hidden = hidden;
			shapeState.wrap = wrap;
			shapeState.textBoxDirection = textBoxDirection;
			shapeState.internalMargin = internalMargin;
			shapeState.verticalAlignment = verticalAlignment;
			shapeState.resizeShapeToFitText = resizeShapeToFitText;
			shapeState.horizontalRule = horizontalRule;
		}
	}

	/// <summary>
	/// A shape type read from VML: its raw markup, its optional spt number and the default
	/// properties it gives to shapes that reference it.
	/// </summary>
	internal sealed class VmlShapeType
	{
		public string Xml { get; private set; }
		public int? Spt { get; private set; }
		public VmlShapeState State { get; private set; }

		public VmlShapeType(string xml, int? spt, VmlShapeState state)
		{
			Xml = xml;
			Spt = spt;
			State = state;
		}
	}
}
