/*
 * Holds the VML shape attributes gathered while reading, starting from defaults of fill on, white
 * fill, black stroke and weight 1. WordMLVmlShapeType pairs a shape type's XML and spt value with
 * such a state. SetFromShapeType copies a type's attributes onto the state of a shape that refers
 * to that type.
 */
using System.Collections.Generic;
using RalsaLin.OpenXml;

namespace RalsaLin.Document.WordML.Drawing
{
	internal sealed class WordMLVmlShapeState
	{
		/// <summary>
		/// Each state gets its own preserved fragment from WordMLVmlReader, so fragments are not
		/// shared between shapes.
		/// </summary>
		public PreservedOpenXmlFragment preservationData = WordMLVmlReader.CreatePreservedFragment();
		public IDictionary<string, double> adjustValues = new Dictionary<string, double>();

		public bool fillOn = true;
		public bool fillOff;
		public bool strokeOn = true;
		public Color fillColor = Color.White;
		public Color strokeColor = Color.Black;
		public double strokeWeight = 1;
		public byte? fillOpacity;
		public bool hidden;
		public bool? wrap;
		public TextDirection textBoxDirection;
		public Padding? internalMargin;
		public VerticalAlignment? verticalAlignment;
		public bool? resizeShapeToFitText;
		public bool? horizontalRule;
		public string textpathFontFamily;
		public double? textpathFontSize;
		public bool isWatermark;

		/// <summary>
		/// Copies from this instance, the type's state, into the argument, overwriting whatever the
		/// target already holds. preservationData, adjustValues, the textpath font fields and
		/// isWatermark are not copied.
		/// </summary>
		public void SetFromShapeType(WordMLVmlShapeState shapeState)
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
	/// Read-only after construction. Xml, Spt and State are set once by the constructor.
	/// </summary>
	internal sealed class WordMLVmlShapeType
	{
		public string Xml { get; private set; }
		public int? Spt { get; private set; }
		public WordMLVmlShapeState State { get; private set; }

		public WordMLVmlShapeType(string xml, int? spt, WordMLVmlShapeState state)
		{
			Xml = xml;
			Spt = spt;
			State = state;
		}
	}
}
