using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Office.Document
{
	/// <summary>
	/// Represents collection of <see cref="Section"/> objects.
	/// </summary>
	public sealed class SectionCollection : ElementCollection<Section>
	{
		/// <summary>
		/// Sections are owned by the document, which is the parent passed here.
		/// </summary>
		internal SectionCollection(DocumentModel parent)
			: base(parent)
		{
			// Nothing to do.
		}
	}
}
