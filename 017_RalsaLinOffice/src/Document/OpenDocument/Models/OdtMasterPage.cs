/*
 * Holds a named page setup and a header/footer list, which Apply hands on to a section.
 */
using System.Collections.Generic;

namespace RalsaLin.Office.Document.OpenDocument.Models
{
	internal class OdtMasterPage
	{
		public List<HeaderFooter> HeaderFooters { get; } = new List<HeaderFooter>();
		public string Name { get; set; }
		public PageSetup PageSetup { get; set; }

		/// <summary>
		/// A null PageSetup leaves the section's own page setup in place. Header/footers go to the
		/// section in list order.
		/// </summary>
		public void Apply(Section section)
		{
			if (PageSetup != null)
			{
				section.PageSetup = PageSetup.Clone();
			}

			foreach (var headerFooter in this.HeaderFooters)
			{
				section.HeadersFooters.Add(headerFooter);
			}
		}
	}
}
