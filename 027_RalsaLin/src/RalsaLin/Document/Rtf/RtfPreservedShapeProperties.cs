using System.Collections.Generic;

namespace RalsaLin.Document.Rtf
{
	/// <summary>
	/// Holds the shape properties that were read. The dictionary is created once and exposed without a setter, so
	/// callers change only its contents.
	/// </summary>
	internal sealed class RtfPreservedShapeProperties
	{
		private readonly RtfShapeProperties shapeProperties;

		public RtfPreservedShapeProperties()
		{
			this.shapeProperties = new RtfShapeProperties();
		}

		public RtfShapeProperties ShapeProperties
		{
			get
			{
				return this.shapeProperties;
			}
		}
	}
}
