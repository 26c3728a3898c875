using System;
namespace RalsaLin.Office.Document.OpenXml.Preservation
{
	using System.Collections.Generic;
	using Diagnostics.ContractsExtensions;
	using RalsaLin.Office.Collections;
	using RalsaLin.Office.Document.Utilities.Flyweight;

	[Serializable]
	internal sealed class HeaderFooterPreservationData : Freezable
	{
		/// <summary>
		/// A dictionary storing relationships at this level in the document tree.
		/// </summary>
		private readonly Dictionary<string, Relationship> rels = new Dictionary<string, Relationship>();

		/// <summary>
		/// Gets a ReadOnlyDictionary with the relationships stored for this HeaderFooter object.
		/// </summary>
		public ReadOnlyDictionary<string, Relationship> Rels { get { return new ReadOnlyDictionary<string, Relationship>(this.rels); } }

		public void AddRelationship(string id, Relationship relationship)
		{
			ExceptionIfFrozen();
			// A duplicate id throws.
			rels.Add(id, relationship);
		}
	}
}
