namespace RalsaLin.Office.Document.OpenXml.Preservation
{
	using System;
	using System.Collections.Generic;
	using System.Collections.ObjectModel;
	using System.Linq;
	using Diagnostics.ContractsExtensions;
	using RalsaLin.Office.Collections;
	using RalsaLin.Office.Document.Utilities.Flyweight;
	using RalsaLin.Office.Packaging.Preservation;
	using Utilities;

	/// <summary>
	/// Content read from the source file that the model does not understand. Once frozen, most Add
	/// methods throw.
	/// </summary>
	[Serializable]
	internal sealed class DocumentPreservationData : Freezable
	{
		#region Variables

		private readonly List<RalsaLin.Office.Packaging.Preservation.PreservedPart> preservedParts = new List<RalsaLin.Office.Packaging.Preservation.PreservedPart>();
		/// <summary>
		/// Case-insensitive, so paths that differ only in case count as the same part.
		/// </summary>
		private readonly Dictionary<string, object> preservedImagePaths = new Dictionary<string, object>(System.StringComparer.OrdinalIgnoreCase);

		/// <summary>
		/// A collection of relative paths found in the source document.
		/// </summary>
		private readonly Dictionary<string, object> preservedChartPaths = new Dictionary<string, object>(System.StringComparer.OrdinalIgnoreCase);
		private readonly Dictionary<string, Relationship> documentRels = new Dictionary<string, Relationship>();
		private readonly List<string> coreBuiltInDocumentProperties = new List<string>();
		private readonly List<string> appBuiltInDocumentProperties = new List<string>();
		private readonly List<string> settingsParts = new List<string>();
		private readonly List<string> compat = new List<string>();
		private readonly Dictionary<string, Relationship> settingsRels = new Dictionary<string, Relationship>();
		/// <summary>
		/// These three are created on first add. Their getters return an empty wrapper while still
		/// null.
		/// </summary>
		private Dictionary<string, Relationship> footnoteRels;
		private Dictionary<string, Relationship> endnoteRels;
		private Dictionary<string, Relationship> commentsRels;
		/// <summary>
		/// Starts empty, not null, so a plain read needs no null check.
		/// </summary>
		private string preservedBackground = string.Empty;
		private string preservedLatentStyles;

		#endregion

		#region Properties

		/// <summary>
		/// Gets a read only collection of preserved parts that need to be preserved.
		/// </summary>
		public ReadOnlyCollection<RalsaLin.Office.Packaging.Preservation.PreservedPart> PreservedParts { get { return new ReadOnlyCollection<RalsaLin.Office.Packaging.Preservation.PreservedPart>(this.preservedParts); } }

		/// <summary>
		/// Gets a read only dictionary of preserved image paths
		/// </summary>
		public ReadOnlyDictionary<string, object> PreservedImagePaths { get { return new ReadOnlyDictionary<string, object>(this.preservedImagePaths); } }

		/// <summary>
		/// Gets a read only dictionary of preserved chart paths
		/// </summary>
		public ReadOnlyDictionary<string, object> PreservedChartPaths { get { return new ReadOnlyDictionary<string, object>(this.preservedChartPaths); } }

		/// <summary>
		/// Contains a collection of all relationships in the main document part.
		/// </summary>
		public ReadOnlyDictionary<string, Relationship> DocumentRels { get { return new ReadOnlyDictionary<string, Relationship>(this.documentRels); } }

		/// <summary>
		/// Gets a collection of preserved CORE document properties
		/// </summary>
		public ReadOnlyCollection<string> CoreBuiltInDocumentProperties { get { return new ReadOnlyCollection<string>(this.coreBuiltInDocumentProperties); } }

		/// <summary>
		/// Gets a collection of preserved APP document properties
		/// </summary>
		public ReadOnlyCollection<string> AppBuiltInDocumentProperties { get { return new ReadOnlyCollection<string>(this.appBuiltInDocumentProperties); } }

		/// <summary>
		/// Gets a collection of part elements appearing in the settings part
		/// </summary>
		public ReadOnlyCollection<string> SettingsParts { get { return new ReadOnlyCollection<string>(this.settingsParts); } }

		/// <summary>
		/// Gets a collection of compatiblity settings
		/// </summary>
		public ReadOnlyCollection<string> Compat { get { return new ReadOnlyCollection<string>(this.compat); } }

		/// <summary>
		/// Gets a collection of settings part relationships
		/// </summary>
		public ReadOnlyDictionary<string, Relationship> SettingsRels { get { return new ReadOnlyDictionary<string, Relationship>(this.settingsRels); } }

		/// <summary>
		/// Gets a collection of footnote part relationships
		/// </summary>
		public ReadOnlyDictionary<string, Relationship> FootnoteRels { get { return new ReadOnlyDictionary<string, Relationship>(this.footnoteRels ?? new Dictionary<string, Relationship>()); } }

		/// <summary>
		/// Gets a collection of endnote part relationships
		/// </summary>
		public ReadOnlyDictionary<string, Relationship> EndnoteRels { get { return new ReadOnlyDictionary<string, Relationship>(this.endnoteRels ?? new Dictionary<string, Relationship>()); } }

		/// <summary>
		/// Gets a collection of comments part relationships.
		/// </summary>
		public ReadOnlyDictionary<string, Relationship> CommentsRels { get { return new ReadOnlyDictionary<string, Relationship>(this.commentsRels ?? new Dictionary<string, Relationship>()); } }

		/// <summary>
		/// Gets a dictionary with element/relationships pairs that should be preserved in the reading/writing process.
		/// </summary>
		internal Dictionary<RalsaLin.Office.Document.Element, Dictionary<string, Relationship>> PreservedElementsRelationships { get; set; } = new Dictionary<Element, Dictionary<string, Relationship>>();

		/// <summary>
		/// Gets or sets the preserved background string value, the element that shall be written intact when exporting the document.
		/// </summary>
		public string PreservedBackground
		{
			get { return this.preservedBackground; }
			set { this.ExceptionIfFrozen(); this.preservedBackground = value; }
		}

		/// <summary>
		/// Gets or sets a string containing latent style information.
		/// </summary>
		public string PreservedLatentStyles
		{
			get { return this.preservedLatentStyles; }
			set { this.ExceptionIfFrozen(); this.preservedLatentStyles = value; }
		}

		#endregion
		#region Methods

		/// <summary>
		/// Adds a relationship to a preserved element's collection.
		/// </summary>
		/// <param name="fatherElement">The Office document element (Picture, Shape ...) the relationship referenced from.</param>
		/// <param name="relationshipId">The relationship id.</param>
		/// <param name="relationship">The relationship itself.</param>
		internal void AddPreservedElementRelationship(Element fatherElement, string relationshipId, Relationship relationship)
		{
			Dictionary<string, Relationship> rels = null;
			if (!this.PreservedElementsRelationships.TryGetValue(fatherElement, out rels))
			{
				// Created on the first relationship for an element. A repeated id overwrites the
				// earlier entry.
				PreservedElementsRelationships[fatherElement] = rels = new Dictionary<string, Relationship>();
			}
			rels[relationshipId] = relationship;
		}

		/// <summary>
		/// Updates the key used to store a list of element's relationships.
		/// </summary>
		/// <param name="oldFatherElement">The old key (element).</param>
		/// <param name="newFatherElement">The new key (element).</param>
		internal void UpdatePreservedElementRelationshipKey(Element oldFatherElement, Element newFatherElement)
		{
			Dictionary<string, Relationship> oldRelationships;
			if (this.PreservedElementsRelationships.TryGetValue(oldFatherElement, out oldRelationships))
			{
				Dictionary<string, Relationship> newRelationships;

				// If we have a coincidence between keys in new and old dictionary, add them to the new list.
				if (this.PreservedElementsRelationships.TryGetValue(newFatherElement, out newRelationships))
				{
					// When both elements hold the same id, the new element's entry is kept.
					var tmpDict = oldRelationships.Where(item => !newRelationships.ContainsKey(item.Key));
					foreach (var item in tmpDict)
						newRelationships.Add(item.Key, item.Value);
					this.PreservedElementsRelationships[newFatherElement] = newRelationships;
				}
				else
					this.PreservedElementsRelationships[newFatherElement] = oldRelationships;
				
				// The old element no longer has an entry after the move.
				this.PreservedElementsRelationships.Remove(oldFatherElement);
			}
		}

		/// <summary>
		/// With ignoreFrozenStatus set, parts can still be added after freezing. A repeated
		/// NameHint for an image or chart part throws from Dictionary.Add. A part with no content
		/// type is kept but its path is not recorded.
		/// </summary>
		public void AddPreservedPart(RalsaLin.Office.Packaging.Preservation.PreservedPart part, bool ignoreFrozenStatus = false)
		{
			if (!ignoreFrozenStatus)
				ExceptionIfFrozen();

			if (part == null)
				throw new ArgumentNullException("part");

			this.preservedParts.Add(part);
			if (part.ContentType != null)
			{
				if (part.ContentType.Contains("image"))
					this.preservedImagePaths.Add(part.NameHint, null);
				else if (part.ContentType.Contains("chart") || part.ContentType == "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet")
					this.preservedChartPaths.Add(part.NameHint, null);
			}
		}

		/// <summary>
		/// The path entries stay, so a removed part's path stays reserved when new parts are
		/// written.
		/// </summary>
		public void RemovePreservedPart(RalsaLin.Office.Packaging.Preservation.PreservedPart part)
		{
			this.preservedParts.Remove(part);
		}

		public void AddDocumentRelationship(string id, Relationship relationship, bool ignoreFrozenStatus = false)
		{
			if (!ignoreFrozenStatus)
				ExceptionIfFrozen();
			// A duplicate id throws.
			this.documentRels.Add(id, relationship);
		}

		public void AddCoreBuiltInDocumentProperties(string builtInDocProp)
		{
			ExceptionIfFrozen();
			this.coreBuiltInDocumentProperties.Add(builtInDocProp);
		}

		public void AddAppBuiltInDocumentProperties(string builtInDocProp)
		{
			ExceptionIfFrozen();
			this.appBuiltInDocumentProperties.Add(builtInDocProp);
		}

		public void AddSettingsPart(string settingsPart)
		{
			ExceptionIfFrozen();
			this.settingsParts.Add(settingsPart);
		}

		public void AddCompat(string compatSetting)
		{
			ExceptionIfFrozen();
			this.compat.Add(compatSetting);
		}

		public void AddSettingsRelationship(string id, Relationship relationship)
		{
			ExceptionIfFrozen();
			this.settingsRels.Add(id, relationship);
		}

		/// <summary>
		/// The dictionary is created on the first add. A duplicate id throws.
		/// </summary>
		public void AddFootnoteRelationship(string id, Relationship relationship)
		{
			ExceptionIfFrozen();
			if (this.footnoteRels == null)
				this.footnoteRels = new Dictionary<string, Relationship>();

			this.footnoteRels.Add(id, relationship);
		}

		public void AddEndnoteRelationship(string id, Relationship relationship)
		{
			ExceptionIfFrozen();
			if (this.endnoteRels == null)
				this.endnoteRels = new Dictionary<string, Relationship>();

			this.endnoteRels.Add(id, relationship);
		}

		public void AddCommentsRelationship(string id, Relationship relationship)
		{
			ExceptionIfFrozen();
			if (this.commentsRels == null)
				this.commentsRels = new Dictionary<string, Relationship>();

			this.commentsRels.Add(id, relationship);
		}

		#endregion
	}
}
