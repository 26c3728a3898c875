/*
 * Serializable holder for a single page setup string, PaperSrc, set after construction.
 */
namespace RalsaLin.Office.Document.OpenXml.Preservation
{
	using System;

	[Serializable]
	internal sealed class PageSetupPreservationData
	{
		public string PaperSrc { get; set; }
	}
}
