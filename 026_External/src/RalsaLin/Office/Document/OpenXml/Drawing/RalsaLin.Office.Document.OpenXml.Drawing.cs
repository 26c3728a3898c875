/*
 * Declares the contracts used by a drawing reader and writer. The reader context supplies the
 * document, a shared VML shape-type map and callbacks that load a picture by rid and text-box
 * blocks from an XElement. The writer context hands out drawing ids, saves pictures for a string
 * result and writes text-box blocks.
 */
using System.Collections.Generic;

namespace  RalsaLin.Office.Document.OpenXml.Drawing {
	internal interface IDrawingReaderContext {
		bool PreserveUnsupportedFeatures { get; }
		DocumentModel Document { get; }
		IDictionary<string, string> VmlShapeTypes { get; }
		void UnsupportPreservedRelationships(string preservedXml);
		Picture ReadPictureStream(string rid);
		TextBox ReadTextBoxBlocks(External.Xml.XElement textbox);
	} // end of RalsaLin.Office.Document.OpenXml.Drawing.IDrawingReaderContext
	internal interface IDrawingWriterContext {
		IDictionary<string, string> VmlShapeTypes { get; }
		int GetNextAvailableDrawingId();
		string SavePictureStream(Picture picture);
		void WriteTextBoxContentBlocks(External.Xml.XWriter writer, BlockCollection textBoxBlocks);
	} // end of RalsaLin.Office.Document.OpenXml.Drawing.IDrawingWriterContext
	/// <summary>
	/// Members take their values from position, so DrawingML_VML is 0 and is the default.
	/// </summary>
	internal enum MarkupLanguage {
		DrawingML_VML,
		DrawingML,
		VML,
	} // end of RalsaLin.Office.Document.OpenXml.Drawing.MarkupLanguage
} // end of RalsaLin.Office.Document.OpenXml.Drawing
