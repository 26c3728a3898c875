/*
 * Declares which markup a drawing is read as and the context a WordML drawing reader relies on:
 * the document, VML shape types and binary data looked up by string key, and text box reading. It
 * also declares a three-state Merge setting.
 */
namespace RalsaLin.Office.Document.WordML.Drawing
{
    using System.Collections.Generic;
    using RalsaLin.Office.OpenXml.Xml;
    using RalsaLin.Office.OpenXml.Xml.Extensions;
    using RalsaLin.Office.Utilities;

    internal enum WordMLMarkupLanguage
    {
        DrawingML_VML,
        DrawingML,
        VML
    }

    internal interface WordMLIDrawingReaderContext
    {
        DocumentModel Document { get; }
        IDictionary<string, WordMLVmlShapeType> VmlShapeTypes { get; }
        IDictionary<string, byte[]> ShapeBinaryData { get; }
        TextBox ReadTextBoxBlocks(XElement textbox);
    }
}

namespace RalsaLin.Office.Document.WordML
{
    internal enum Merge
    {
        None,
        Continue,
        Restart
    }
}
