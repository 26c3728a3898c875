/*
 * Holds relationships by id for a header or footer, refusing additions once the Freezable base is
 * frozen and exposing them through a read-only Rels view.
 */
namespace RalsaLin.Document.OpenXml.Preservation
{
    using System.Collections.Generic;
    using RalsaLin.Document.Utilities.Flyweight;
    using RalsaLin.Collections;

    internal sealed class HeaderFooterPreservationData : Freezable
    {
        #region Fields

        private readonly Dictionary<string, Relationship> rels = new Dictionary<string, Relationship>();
        #endregion Fields

        #region Properties

        public ReadOnlyDictionary<string, Relationship> Rels
        {
            get { return new ReadOnlyDictionary<string, Relationship>(this.rels); }
        }
        #endregion Properties

        #region Methods

        /// <summary>
        /// Dictionary.Add throws on a duplicate id rather than replacing the earlier entry.
        /// </summary>
        public void AddRelationship(string id, Relationship relationship)
        {
            this.ExceptionIfFrozen();
            this.rels.Add(id, relationship);
        }
        #endregion Methods

    }
}
