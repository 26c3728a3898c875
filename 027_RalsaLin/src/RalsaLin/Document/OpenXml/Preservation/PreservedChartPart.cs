/*
 * Holds what a chart carries from its source package: relationships to package and external parts,
 * internal relationships, and raw style and color-style bytes. WriteContext.SaveChart copies
 * Relationships onto the new chart part and writes Style and ColorStyle as separate parts only
 * when they are non-null.
 */
namespace RalsaLin.Document.OpenXml.Preservation {
    using System.Collections.Generic;

    sealed class PreservedChartPart {

        public IDictionary<string, Relationship> Relationships { get; } = new Dictionary<string, Relationship> ();

        public IDictionary<string, Relationship> InternalRelationships { get; } = new Dictionary<string, Relationship> ();

        public byte[] Style { get; set; }

        public byte[] ColorStyle { get; set; }

        public void AddRelationship (KeyValuePair<string, Relationship> entry) {
            this.AddRelationship (entry.Key, entry.Value);
        }

        /// <summary>
        /// The first relationship for a path wins; a later one with the same path is silently
        /// ignored instead of throwing.
        /// </summary>
        public void AddRelationship (string path, Relationship relationship) {
            if (!this.Relationships.ContainsKey (path))
                this.Relationships.Add (path, relationship);
        }

        public void AddInternalRelationship (KeyValuePair<string, Relationship> entry) {
            this.AddInternalRelationship (entry.Key, entry.Value);
        }

        /// <summary>
        /// Same first-wins rule as AddRelationship, applied to the internal table.
        /// </summary>
        public void AddInternalRelationship (string path, Relationship relationship) {
            if (!this.InternalRelationships.ContainsKey (path))
                this.InternalRelationships.Add (path, relationship);
        }
    }
}
