/*
 * Holds the VML drawing properties read for one shape or shape type. The defaults are fill and
 * stroke on, white fill, black stroke and stroke weight 1.0. SetFromShapeType copies most of these
 * properties from one state into another. WordMLVmlShapeType pairs such a state with a shape
 * type's XML text and its spt value, all set once in its constructor.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Office.OpenXml;

namespace RalsaLin.Office.Document.WordML.Drawing
{
    /// <summary>
    /// This class is used for storing the information about shape in vml
    /// and some of them are common for vml. e.g. shapetype, shape.
    /// The data in this class will not be cleared after being read,
    /// it's designed for being set to other class if need necessay.
    /// </summary>
    internal sealed class WordMLVmlShapeState
    {
        /// <summary>
        /// Each new state gets a fragment of its own from WordMLVmlReader.
        /// </summary>
        public WordMLVmlShapeState()
        {
            preservationData = WordMLVmlReader.CreatePreservedFragment();
        }

        public bool fillOn = true;
        public bool fillOff = false;
        public bool strokeOn = true;
        public Color fillColor = Color.White;
        public Color strokeColor = Color.Black;
        public double strokeWeight = 1.0;

        /// <summary>
        /// Nullable fields start as null. SetFromShapeType copies nulls too, so they overwrite any
        /// value the target held.
        /// </summary>
        public System.Nullable<byte> fillOpacity = null;
        public bool hidden;
        public System.Nullable<bool> wrap;
        public TextDirection textBoxDirection = TextDirection.LeftRightTopBottom;
        public System.Nullable<Padding> internalMargin = null;
        public System.Nullable<VerticalAlignment> verticalAlignment = null;
        public System.Nullable<bool> resizeShapeToFitText = null;
        public System.Nullable<bool> horizontalRule = null;

        /// <summary>
        /// The text-path font, watermark flag, preserved data and adjust values are not copied by
        /// SetFromShapeType, so the target keeps its own.
        /// </summary>
        public string textpathFontFamily = null;
        public System.Nullable<double> textpathFontSize = null;
        public bool isWatermark = false;

        public PreservedOpenXmlFragment preservationData;

        public IDictionary<string, double> adjustValues = new Dictionary<string, double>();

        /// <summary>
        /// This instance is the source and the parameter is the target. Fourteen fields are
        /// overwritten on the target, including ones this state still holds at their defaults.
        /// </summary>
        public void SetFromShapeType(WordMLVmlShapeState shapeState)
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

    /// <summary>
    /// The setters are private, so a shape type's XML, spt and state reference are fixed once
    /// constructed. The state's own public fields can still be changed.
    /// </summary>
    internal sealed class WordMLVmlShapeType
    {
        public string Xml { get; private set; }
        public System.Nullable<int> Spt { get; private set; }
        public WordMLVmlShapeState State { get; private set; }

        public WordMLVmlShapeType(string xml, System.Nullable<int> spt, WordMLVmlShapeState state)
        {
            this.Xml = xml;
            this.Spt = spt;
            this.State = state;
        }
    }
}
