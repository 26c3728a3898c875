/*
 * Collects data read from a loaded package so it can be written back on save. This covers
 * preserved parts, relationship tables for the document, settings, footnotes, endnotes, comments
 * and individual elements, and property, settings-part and compatibility names, plus background
 * and latent-style strings. The class derives from Freezable, and most mutators call
 * ExceptionIfFrozen first. AddPreservedPart and AddDocumentRelationship can skip that check
 * through a flag, and the element-relationship methods never make it. AddPreservedPart also
 * indexes image and chart-like parts by name hint, and WriteContext reads those indexes so that
 * new parts avoid the same paths.
 */
using System.Collections.ObjectModel;

namespace RalsaLin.Document.OpenXml.Preservation {
    using RalsaLin.Collections;
    using RalsaLin.Document.Utilities.Flyweight;
    using RalsaLin.Packaging.Preservation;
    using OpenXml;
    using System;
    using System.Collections.Generic;
    using System.Linq;

    sealed class DocumentPreservationData : Freezable {
        #region Fields

        /// <summary>
        /// Parts are kept in the order they were added; RemovePreservedPart takes them out again.
        /// </summary>
        readonly List<RalsaLin.Packaging.Preservation.PreservedPart> preservedParts = new List<RalsaLin.Packaging.Preservation.PreservedPart> ();
        readonly Dictionary<string, Relationship> documentRels = new Dictionary<string, Relationship> ();
        /// <summary>
        /// Keys are name hints of preserved image parts, compared case-insensitively;
        /// AddPreservedPart always stores null as the value, so only the key set is used.
        /// </summary>
        readonly Dictionary<string, object> preservedImagePaths = new Dictionary<string, object> (StringComparer.OrdinalIgnoreCase);
        /// <summary>
        /// Same as the image index but for chart parts and embedded spreadsheet parts; SaveChart
        /// checks both chart and workbook paths against it.
        /// </summary>
        readonly Dictionary<string, object> preservedChartPaths = new Dictionary<string, object> (StringComparer.OrdinalIgnoreCase);
        /// <summary>
        /// Starts as an empty string, so DocumentHasBackground in WriteContext treats an unset
        /// value as no background.
        /// </summary>
        string preservedBackground = String.Empty;
        readonly List<string> coreBuiltInDocumentProperties = new List<string> ();
        readonly List<string> appBuiltInDocumentProperties = new List<string> ();
        readonly List<string> settingsParts = new List<string> ();
        readonly List<string> compat = new List<string> ();
        readonly Dictionary<string, Relationship> settingsRels = new Dictionary<string, Relationship> ();
        /// <summary>
        /// The footnote, endnote and comments tables stay null until their first Add call; their
        /// getters substitute an empty dictionary.
        /// </summary>
        Dictionary<string, Relationship> footnoteRels;
        Dictionary<string, Relationship> endnoteRels;
        Dictionary<string, Relationship> commentsRels;
        string preservedLatentStyles;
        /// <summary>
        /// Maps an element to its relationships keyed by relationship id; neither this property nor
        /// its helper methods check the frozen state.
        /// </summary>
        internal Dictionary<Element, Dictionary<string, Relationship>> PreservedElementsRelationships { get; set; } =
            new Dictionary<Element, Dictionary<string, Relationship>> ();
        #endregion Fields

        #region Properties

        /// <summary>
        /// Each read wraps the live list in a new ReadOnlyCollection, so the caller sees later
        /// additions but cannot add through it.
        /// </summary>
        public ReadOnlyCollection<RalsaLin.Packaging.Preservation.PreservedPart> PreservedParts {
            get { return new ReadOnlyCollection<RalsaLin.Packaging.Preservation.PreservedPart> (preservedParts); }
        }

        public ReadOnlyDictionary<string, object> PreservedImagePaths {
            get { return new ReadOnlyDictionary<string, object> (preservedImagePaths); }
        }

        public ReadOnlyDictionary<string, object> PreservedChartPaths {
            get { return new ReadOnlyDictionary<string, object> (preservedChartPaths); }
        }

        public ReadOnlyDictionary<string, Relationship> DocumentRels {
            get { return new ReadOnlyDictionary<string, Relationship> (documentRels); }
        }

        public string PreservedBackground {
            get { return preservedBackground; }
            set {
                this.ExceptionIfFrozen ();
                preservedBackground = value;
            }
        }

        public ReadOnlyCollection<string> CoreBuiltInDocumentProperties {
            get { return new ReadOnlyCollection<string> (coreBuiltInDocumentProperties); }
        }

        public ReadOnlyCollection<string> AppBuiltInDocumentProperties {
            get { return new ReadOnlyCollection<string> (appBuiltInDocumentProperties); }
        }

        public ReadOnlyCollection<string> SettingsParts {
            get { return new ReadOnlyCollection<string> (settingsParts); }
        }

        public ReadOnlyCollection<string> Compat {
            get { return new ReadOnlyCollection<string> (compat); }
        }

        public ReadOnlyDictionary<string, Relationship> SettingsRels {
            get { return new ReadOnlyDictionary<string, Relationship> (settingsRels); }
        }

        public ReadOnlyDictionary<string, Relationship> FootnoteRels {
            // A null table yields a fresh empty dictionary, so callers never receive null even
            // before any footnote relationship exists.
            get { return new ReadOnlyDictionary<string, Relationship> (footnoteRels ?? new Dictionary<string, Relationship> ()); }
        }

        public ReadOnlyDictionary<string, Relationship> EndnoteRels {
            get { return new ReadOnlyDictionary<string, Relationship> (endnoteRels ?? new Dictionary<string, Relationship> ()); }
        }

        public ReadOnlyDictionary<string, Relationship> CommentsRels {
            get { return new ReadOnlyDictionary<string, Relationship> (commentsRels ?? new Dictionary<string, Relationship> ()); }
        }

        public string PreservedLatentStyles {
            get { return preservedLatentStyles; }
            set {
                this.ExceptionIfFrozen ();
                preservedLatentStyles = value;
            }
        }
        #endregion Properties

        #region Methods

        /// <summary>
        /// The frozen check runs before the null check, so a frozen instance throws the frozen
        /// error even for a null part; ignoreFrozenStatus lets loaders add parts after freezing.
        /// </summary>
        public void AddPreservedPart (RalsaLin.Packaging.Preservation.PreservedPart part, bool ignoreFrozenStatus = false) {
            if (!ignoreFrozenStatus)
                this.ExceptionIfFrozen ();

            if (part == null)
                throw new ArgumentNullException ("part");

            // The part is listed before it is indexed, so a duplicate or null name hint that makes
            // Dictionary.Add throw below still leaves the part in the list.
            this.preservedParts.Add (part);

            if (part.ContentType != null) {
                // The image test comes first, so a content type containing both "image" and
                // "chart" goes to the image index. For example, "image/png" lands there, while a
                // drawingml chart type or the spreadsheet type goes to the chart index.
                if (part.ContentType.Contains ("image"))
                    this.preservedImagePaths.Add (part.NameHint, null);
                else if (part.ContentType.Contains ("chart") || part.ContentType == "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet")
                    this.preservedChartPaths.Add (part.NameHint, null);
            }
        }

        /// <summary>
        /// Removes the part from the list only; any image or chart path entry added for it stays,
        /// and no frozen check is made.
        /// </summary>
        public void RemovePreservedPart (RalsaLin.Packaging.Preservation.PreservedPart part) {
            this.preservedParts.Remove (part);
        }

        /// <summary>
        /// Creates the inner table on the first relationship for an element; the indexer assignment
        /// replaces an earlier relationship with the same id instead of throwing.
        /// </summary>
        internal void AddPreservedElementRelationship (Element fatherElement, string relationshipId, Relationship relationship) {
            Dictionary<string, Relationship> relationships = null;
            if (!this.PreservedElementsRelationships.TryGetValue (fatherElement, out relationships))
                this.PreservedElementsRelationships [fatherElement] = relationships = new Dictionary<string, Relationship> ();
            relationships [relationshipId] = relationship;
        }

        /// <summary>
        /// Moves an element's relationships to a new key; nothing happens when the old element has
        /// none. When the new key already has entries they are merged and existing ids win. For
        /// example, old {r1:A, r2:B} with new {r2:C} gives new {r1:A, r2:C}.
        /// </summary>
        internal void UpdatePreservedElementRelationshipKey (Element oldFatherElement, Element newFatherElement) {
            Dictionary<string, Relationship> relationships;
            if (!this.PreservedElementsRelationships.TryGetValue (oldFatherElement, out relationships)) return;

            Dictionary<string, Relationship> newRelationships;
            if (this.PreservedElementsRelationships.TryGetValue (newFatherElement, out newRelationships)) {
                foreach (var rel in relationships.Where (item => !newRelationships.ContainsKey (item.Key)))
                    newRelationships.Add (rel.Key, rel.Value);
                this.PreservedElementsRelationships [newFatherElement] = newRelationships;
            }
            else
                this.PreservedElementsRelationships [newFatherElement] = relationships;

            // The old key is removed only after its entries have been moved or merged.
            this.PreservedElementsRelationships.Remove (oldFatherElement);
        }

        /// <summary>
        /// Dictionary.Add throws on a duplicate id; ignoreFrozenStatus allows additions after
        /// freezing.
        /// </summary>
        public void AddDocumentRelationship (string id, Relationship relationship, bool ignoreFrozenStatus = false) {
            if (!ignoreFrozenStatus)
                this.ExceptionIfFrozen ();
            this.documentRels.Add (id, relationship);
        }

        /// <summary>
        /// Duplicates are allowed; the list keeps every name in call order. The same holds for the
        /// app-property, settings-part and compatibility lists.
        /// </summary>
        public void AddCoreBuiltInDocumentProperties (string builtInDocProp) {
            this.ExceptionIfFrozen ();

            this.coreBuiltInDocumentProperties.Add (builtInDocProp);
        }

        public void AddAppBuiltInDocumentProperties (string builtInDocProp) {
            this.ExceptionIfFrozen ();

            this.appBuiltInDocumentProperties.Add (builtInDocProp);
        }

        public void AddSettingsPart (string settingsPart) {
            this.ExceptionIfFrozen ();

            this.settingsParts.Add (settingsPart);
        }

        public void AddCompat (string compatSetting) {
            this.ExceptionIfFrozen ();

            compat.Add (compatSetting);
        }

        /// <summary>
        /// Unlike the element table, a repeated id throws here instead of replacing the earlier
        /// relationship.
        /// </summary>
        public void AddSettingsRelationship (string id, Relationship relationship) {
            this.ExceptionIfFrozen ();

            this.settingsRels.Add (id, relationship);
        }

        /// <summary>
        /// Creates the table on the first call; later calls throw on a duplicate id. The endnote
        /// and comments methods follow the same pattern.
        /// </summary>
        public void AddFootnoteRelationship (string id, Relationship relationship) {
            this.ExceptionIfFrozen ();
            if (footnoteRels == null)
                footnoteRels = new Dictionary<string, Relationship> ();
            this.footnoteRels.Add (id, relationship);
        }

        public void AddEndnoteRelationship (string id, Relationship relationship) {
            this.ExceptionIfFrozen ();
            if (endnoteRels == null)
                endnoteRels = new Dictionary<string, Relationship> ();
            this.endnoteRels.Add (id, relationship);
        }

        public void AddCommentsRelationship (string id, Relationship relationship) {
            this.ExceptionIfFrozen ();
            if (commentsRels == null)
                commentsRels = new Dictionary<string, Relationship> ();
            this.commentsRels.Add (id, relationship);
        }
        #endregion Methods

    }
}
