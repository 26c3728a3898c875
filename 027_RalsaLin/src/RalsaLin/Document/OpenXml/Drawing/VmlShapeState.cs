/*
 * Holds one VML shape's fill, stroke, visibility, text box and text path values, along with its
 * preserved fragment data and adjust values. Fill and stroke start on, white and black, with a
 * stroke weight of 1. SetFromShapeType pushes this instance's settings onto another state.
 */
using System.Collections.Generic;
using System.Drawing;
using RalsaLin.Document.Drawing;
using RalsaLin.OpenXml;

namespace RalsaLin.Document.OpenXml.Drawing
{
    internal sealed class VmlShapeState
    {
        public PreservedOpenXmlFragment preservationData = VmlReader.CreatePreservedFragment();
        public IDictionary<string, double> adjustValues = new Dictionary<string, double>();

        public bool fillOn = true;
        public bool fillOff;
        public bool strokeOn = true;
        public Color fillColor = Color.White;
        public Color strokeColor = Color.Black;
        public double strokeWeight = 1;
        /// <summary>
        /// Nullable fields stay null until a value is set, so unset can be told apart from an
        /// explicit false or zero.
        /// </summary>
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
        /// Copies from this instance into the argument, not the other way round. preservationData,
        /// adjustValues, the textpath font fields and isWatermark are left unchanged on the target.
        /// </summary>
        public void SetFromShapeType(VmlShapeState shapeState)
        {
            shapeState.fillOn = this.fillOn;
            shapeState.fillOff = this.fillOff;
            shapeState.strokeOn = this.strokeOn;
            shapeState.fillColor = this.fillColor;
            shapeState.strokeColor = this.strokeColor;
            shapeState.strokeWeight = this.strokeWeight;
            shapeState.fillOpacity = this.fillOpacity;
            shapeState.hidden = this.hidden;

            shapeState.wrap = this.wrap;
            shapeState.textBoxDirection = this.textBoxDirection;
            shapeState.internalMargin = this.internalMargin;
            shapeState.verticalAlignment = this.verticalAlignment;
            shapeState.resizeShapeToFitText = this.resizeShapeToFitText;
            shapeState.horizontalRule = this.horizontalRule;
        }
    }
}
