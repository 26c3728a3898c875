/*
 * A named page template. Apply passes its page setup and header/footer list on to a section.
 */
using System.Collections.Generic;

namespace RalsaLin.Document.OpenDocument.Models
{
	internal class OdtMasterPage
	{
		public string Name { get; set; }
		public PageSetup PageSetup { get; set; }

		public List<HeaderFooter> HeaderFooters { get; } = new List<HeaderFooter>();

		/// <summary>
		/// A null PageSetup leaves the section's setup as it was. Headers and footers are handed to
		/// the section's HeadersFooters.Add in list order.
		/// </summary>
		public void Apply(Section section)
		{
			if (this.PageSetup != null)
			{
				section.PageSetup = this.PageSetup.Clone();
			}
			foreach (var item in this.HeaderFooters)
			{
				section.HeadersFooters.Add(item);
			}
		}
	}
}
