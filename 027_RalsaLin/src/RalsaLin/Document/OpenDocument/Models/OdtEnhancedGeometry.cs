/*
 * Holds a shape type with its raw attribute name-value pairs and formula strings; both lists start
 * null.
 */
using RalsaLin.Document.Drawing;
using System.Collections.Generic;

namespace RalsaLin.Document.OpenDocument.Models
{
	internal class OdtEnhancedGeometry
	{
		public List<KeyValuePair<string, string>> Attributes { get; set; }
		public List<string> Formulas { get; set; }
		public ShapeType ShapeType { get; set; }
	}
}
