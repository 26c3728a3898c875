using System.Collections.Generic;

namespace RalsaLin.Document.Rtf
{
	/// <summary>
	/// Holds properties as strings. The dictionary is created once and exposed without a setter, so
	/// callers change only its contents.
	/// </summary>
	internal sealed class RtfPreservedShapeProperties
	{
		private readonly Dictionary<string, string> shapeProperties;

		public RtfPreservedShapeProperties()
		{
			this.shapeProperties = new Dictionary<string, string>();
		}

		public Dictionary<string, string> ShapeProperties
		{
			get
			{
				return this.shapeProperties;
			}
		}
	}
}
