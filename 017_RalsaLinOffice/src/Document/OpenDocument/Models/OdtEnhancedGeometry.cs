/*
 * Holds enhanced geometry as ordered attribute name/value pairs, formula strings and a ShapeType;
 * both lists start null.
 */
using System.Collections.Generic;
using RalsaLin.Office.Document.Drawing;

namespace RalsaLin.Office.Document.OpenDocument.Models
{
	internal class OdtEnhancedGeometry
	{
		public List<KeyValuePair<string, string>> Attributes { get; set; }
		public List<string> Formulas { get; set; }
		public ShapeType ShapeType { get; set; }
	}
}
