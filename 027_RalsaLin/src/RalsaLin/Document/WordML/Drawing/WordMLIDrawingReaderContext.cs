/*
 * Gives drawing readers the document, shared VML shape types and binary shape data keyed by
 * string, and a callback for reading text-box content. The file also lists the drawing markup
 * languages.
 */
using System.Collections.Generic;
using RalsaLin.OpenXml.Xml;

namespace RalsaLin.Document.WordML.Drawing
{
    internal interface WordMLIDrawingReaderContext
    {
        DocumentModel Document { get; }
        IDictionary<string, WordMLVmlShapeType> VmlShapeTypes { get; }
        IDictionary<string, byte[]> ShapeBinaryData { get; }
        TextBox ReadTextBoxBlocks(XElement textbox);
    }

    internal enum WordMLMarkupLanguage
    {
        DrawingML_VML,
        DrawingML,
        VML,
    }
}
