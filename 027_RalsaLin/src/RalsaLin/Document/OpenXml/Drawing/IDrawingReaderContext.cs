using System;
using System.Collections.Generic;
using RalsaLin.OpenXml.Xml;

namespace RalsaLin.Document.OpenXml.Drawing
{
    /// <summary>Provides the API for reading drawings within a document.</summary>
    /// <exclude />
	internal interface IDrawingReaderContext
	{
		/// <summary>Gets a Boolean value that indicates whether the reader is configured to preserve unsupported features.</summary>
		bool PreserveUnsupportedFeatures { get; }

		/// <summary>Gets the document to read.</summary>
		DocumentModel Document { get; }

		/// <summary>Gets a dictionary whose keys are the names of the document's theme colors, mapped against the color definitions.</summary>
		IDictionary<string, Color> ThemeColors { get; }

		/// <summary>Gets a dictionary whose keys are the identifiers of shape types, mapped against their markup.</summary>
		IDictionary<string, VmlShapeType> VmlShapeTypes { get; }

		/// <summary>Gets a dictionary whose keys are the identifiers of relationships known to the current container, mapped against their definitions.</summary>
		IDictionary<string, Relationship> Relationships { get; }

		/// <summary>Gets a dictionary whose keys are the names of package parts and whose values are Boolean values that indicate whether the document supports each part.</summary>
		IDictionary<string, bool> SupportedParts { get; }

		/// <summary>Unsupports any unsupported relationships defined within the specified markup blob.</summary>
		void UnsupportPreservedRelationships(string preservedXml);

		/// <summary>Reads and returns the picture stream supporting the specified picture.</summary>
		Picture ReadPictureStream(string rid);

		/// <summary>Reads a text box element and returns the result.</summary>
		TextBox ReadTextBoxBlocks(XElement textbox);

		/// <summary>Reads the specified Excel chart definition.</summary>
		Chart ReadExcelChart(string rid);
	}
}
