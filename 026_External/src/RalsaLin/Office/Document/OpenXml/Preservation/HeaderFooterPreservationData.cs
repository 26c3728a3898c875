using System.Collections.Generic;

namespace RalsaLin.Office.Document.OpenXml.Preservation
{
	using External.Collections;
	using External.Utils;

	// One HeaderFooterPreservationData
	// object is created per serialized header/footer in the package.  It stores all the
	// relationships that existed in the serialized header/footer so that when the header/footer
	// is inserted on save, we can preserve those relationships.  Each relationship is one
	// entry in the Rels dictionary, which hold on to rId's that refer to external resources.
    // Represents a HeaderFooterPreservationData.
	internal sealed class HeaderFooterPreservationData : Utilities.Flyweight.Freezable
	{
		/// <summary>
		///		Adds a new relationship to the relationship collection.
		/// </summary>
		/// <param name="id">
		///		The relationship's id.
		/// </param>
		/// <param name="relationship">
		///		The relationship to add.
		/// </param>
		public void AddRelationship(string id, Relationship relationship)
		{
			// A duplicate id throws from Dictionary.Add; this method has no frozen check.
			rels.Add(id, relationship);
		}
		private readonly Dictionary<string, Relationship> rels = new Dictionary<string, Relationship>();

		/// <summary>
		///		The relationship collection associated with the header/footer in
		///		the original document.  Access it read only.
		/// </summary>
		public External.Collections.ReadOnlyDictionary<string, Relationship> Rels
		{
			get
			{
				// Each read wraps the same dictionary in a new read-only view, so later additions
				// show through the view.
				return new External.Collections.ReadOnlyDictionary<string, Relationship>(rels);
			}
		}
	}
}
