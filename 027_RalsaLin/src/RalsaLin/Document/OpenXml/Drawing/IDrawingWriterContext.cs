using System.Collections.Generic;
using System.IO;
using RalsaLin.OpenXml.Xml;

namespace RalsaLin.Document.OpenXml.Drawing
{
    /// <summary>Provides the methods used to write drawing-related markup.</summary>
    /// <exclude />
	internal interface IDrawingWriterContext
	{
		/// <summary>Gets a dictionary whose keys are the identifiers of VML shape types to be written to the document, mapped against their indices.</summary>
		IDictionary<string, string> VmlShapeTypes { get; }

		/// <summary>Gets a list representing relationships to be written to the current container.</summary>
		IList<KeyValuePair<string, Relationship>> Relationships { get; }

		/// <summary>Gets the stream into which drawing data is to be written.</summary>
		Stream Stream { get; }

		/// <summary>Gets the identifier to be used for the next element requiring a unique identifier.</summary>
		int GetNextAvailableDrawingId();

		/// <summary>Saves the given picture stream and returns an identifier for the part, if any was used.</summary>
		string SavePictureStream(Picture picture);

		/// <summary>Writes the blocks contained in the given textbox.</summary>
		void WriteTextBoxContentBlocks(XWriter writer, BlockCollection textBoxBlocks);

		/// <summary>Saves the given chart definition and returns an identifier for the part.</summary>
		string WriteExcelChart(Chart chart);
	}
}
