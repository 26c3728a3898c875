namespace RalsaLin.Office.Document.OpenXml.Preservation
{
	using System;
	using System.Collections.Generic;
	using RalsaLin.Office.Document.OpenXml.Reading;
	using RalsaLin.Office.IO;
	using RalsaLin.Office.OpenXml;

	[Serializable]
	internal sealed class PicturePreservationData
	{
		/// <summary>
		/// The raw XML content of the BlipFill item (picture contained in a shape).
		/// </summary>
		public PreservedOpenXmlFragment BlipFillXmlFragment { get; } = new PreservedOpenXmlFragment();

		/// <summary>
		/// The raw XML content of the Blip item (inline picture).
		/// </summary>
		public PreservedOpenXmlFragment BlipXmlFragment { get; } = new PreservedOpenXmlFragment();

		/// <summary>
		/// Null means the setting was not present in the source.
		/// </summary>
		public int? DPISetting { get; set; }

		public bool? RotateWithShape { get; set; }

		public string CompressionState { get; set; }

		public List<string> BlipExtLst { get; set; }
	}
}
