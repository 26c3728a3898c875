using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.Linq;
using RalsaLin.Office.Document.OpenXml;
using RalsaLin.Office.Document.OpenXml.Preservation;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.Tracking;
using RalsaLin.Office.Packaging.Preservation;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Contains a set of mappings from elements in a source document to elements in a destination document.
    /// </summary>
    public sealed class ImportMapping
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ImportMapping"/> class.
        /// </summary>
        /// <param name="sourceDocument">
        /// The source document being imported.
        /// </param>
        /// <param name="destinationDocument">
        /// The destination document for the import.
        /// </param>
        /// <param name="useDestinationStyles">
        /// <c>true</c> to ensure that imported content uses existing styles of the destination document; otherwise, <c>false</c>.
        /// If <c>true</c>, any imported style that matches a style in the destination document (as determined by name)
        /// will use the formatting resources of existing style. Therefore, the output of a copy operation will reflect
        /// the destination document's styling rather than the source document's styling of the equivalent content.
        /// If <c>false</c>, no style name matching is performed against the destination document's styles and the
        /// output of a copy operation will preserve the formatting as defined in the source document.
        /// </param>
        public ImportMapping(DocumentModel sourceDocument, DocumentModel destinationDocument, bool useDestinationStyles)
        {
            if (sourceDocument == null)
                throw new ArgumentNullException("sourceDocument");

            if (destinationDocument == null)
                throw new ArgumentNullException("destinationDocument");

            this.SourceDocument = sourceDocument;
            this.DestinationDocument = destinationDocument;
            this.UseDestinationStyles = useDestinationStyles;
        }

        /// <summary>
        /// Gets the source document being imported.
        /// </summary>
        public DocumentModel SourceDocument { get; private set; }

        /// <summary>
        /// Gets the destination document for the import.
        /// </summary>
        public DocumentModel DestinationDocument { get; private set; }

        /// <summary>
        /// Gets a value indicating whether the import should ensure that imported content uses existing styles of the destination document.
        /// </summary>
        /// <value>
        /// <c>true</c> to ensure that imported content uses existing styles of the destination document; otherwise, <c>false</c>.
        /// If <c>true</c>, any imported style that matches a style in the destination document (as determined by name)
        /// will use the formatting resources of existing style. Therefore, the output of a copy operation will reflect
        /// the destination document's styling rather than the source document's styling of the equivalent content.
        /// If <c>false</c>, no style name matching is performed against the destination document's styles and the
        /// output of a copy operation will preserve the formatting as defined in the source document.
        /// </value>
        public bool UseDestinationStyles { get; private set; }

        /// <summary>
        /// Gets the style to which a specified source style is mapped.
        /// </summary>
        /// <param name="sourceStyle">
        /// The source style for which to retrieve the mapped destination style.
        /// </param>
        /// <returns>
        /// The mapped style if any; otherwise, <c>null</c>.
        /// </returns>
        /// <remarks>
        /// Note that only styles within the same type can be mapped to each other.
        /// For example, character styles can only be mapped to other character styles.
        /// </remarks>
        public Style GetDestinationStyle(Style sourceStyle)
        {
            Style style;
            // A null source style yields null rather than an exception, so callers can pass an
            // unresolved style through without checking it first.
            return sourceStyle != null && this.styles.TryGetValue(sourceStyle, out style) ? style : null;
        }

        /// <summary>
        /// Maps the specified source style to the specified style of destination document.
        /// </summary>
        /// <param name="sourceStyle">
        /// The source style for which to set the mapped destination style.
        /// </param>
        /// <param name="destinationStyle">
        /// The destination style to which to set the mapping; or <c>null</c> to remove the mapping.
        /// </param>
        /// <exception cref="System.ArgumentNullException">
        /// <para>sourceStyle is null.</para>
        /// </exception>
        /// <exception cref="System.ArgumentException">
        /// <para>sourceStyle does not belong to the source document of the import mapping.</para>
        /// <para>-or-</para>
        /// <para>destinationStyle does not belong to the destination document of the import mapping.</para>
        /// <para>-or-</para>
        /// <para>sourceStyle and destinationStyle are not of the same type.</para>
        /// </exception>
        /// <remarks>
        /// Note that only styles within the same type can be mapped to each other.
        /// For example, character styles can only be mapped to other character styles.
        /// If you wish to use destination styles, rather than calling this method for
        /// each style manually, you can call <see cref="GetOrAddDestinationStyle"/>, which,
        /// in such scenarios, will attempt mapping styles by name, with respect to their
        /// hierarchy in the source document, and fall back to adding the source style
        /// to the destination document if there is no match found or depending on the
        /// value of the value of <see cref="UseDestinationStyles"/> property.
        /// </remarks>
        public void SetDestinationStyle(Style sourceStyle, Style destinationStyle)
        {
            if (sourceStyle == null)
                throw new ArgumentNullException("sourceStyle");

            // The source style is checked even when the mapping is being removed, so a style from
            // another document can never become a key in the map.
            VerifyDocument(this.SourceDocument, sourceStyle.Document, "source", "sourceStyle");
            if (destinationStyle != null)
            {
                VerifyDocument(this.DestinationDocument, destinationStyle.Document, "destination", "destinationStyle");
                if (destinationStyle.StyleType != sourceStyle.StyleType)
                    throw new ArgumentException("Source and destination style are not of the same type.");
            }

            // An indexer assignment, so an existing mapping is replaced rather than rejected;
            // a null destination removes the key, so GetOrAddDestinationStyle resolves it again.
            if (destinationStyle == null)
                this.styles.Remove(sourceStyle);
            else
                this.styles[sourceStyle] = destinationStyle;
        }

        /// <summary>
        /// Gets the style to which a specified source style should be mapped, attempting destination document resource
        /// matching by name (with respect to the hierarchy of the source style) and falling back to adding the specified
        /// source style to destination document.
        /// </summary>
        /// <param name="sourceStyle">
        /// The source style for which to retrieve or create a mapped destination style.
        /// </param>
        /// <returns>
        /// If a mapping exists for the specified source style (<paramref name="sourceStyle"/>), returns the existing mapping;
        /// otherwise, attempts to scope the destination style by name, and if there is no match found or
        /// depending on the value of the value of <see cref="UseDestinationStyles"/> property,
        /// creates a copy of the specified source style, adds it to the destination document, and then returns the newly
        /// added destination style.
        /// </returns>
        /// <remarks>
        /// <para>If any of the numbering styles used in the hierarchy of the specified style is not present in the destination
        /// document (as determined by name), a copy of that numbering style is also added to the destination document.</para>
        /// <para>Note that only styles within the same type can be mapped to each other. For example, if matching character
        /// styles by name is not suitable for your scenario, instead a new character style can be added using
        /// the <see cref="SetDestinationStyle"/> method prior to calling this method, which can be used for mapping
        /// other character styles by name.</para>
        /// </remarks>
        public Style GetOrAddDestinationStyle(Style sourceStyle)
        {
            // Check if a mapping exists for the specified style.
            Style destinationStyle;
            // The map is checked first so that recursive calls for base styles, linked styles and
            // numbering resolve to the same destination style, and a style is never added twice.
            if (this.styles.TryGetValue(sourceStyle, out destinationStyle))
                return destinationStyle;

            string destinationStyleName = sourceStyle.Name;
            bool hasNameConflict = false;
            // Only non-list styles are matched by name. List styles, and paragraph styles that
            // carry numbering, always get a copy so that destination numbering is never reused for
            // source content.
            if (sourceStyle.StyleType != StyleType.List && (sourceStyle.StyleType != StyleType.Paragraph || !((ParagraphStyle)sourceStyle).ListFormat.IsList))
            {
                int count = 0;
                // This probes "Name", then "Name_1", "Name_2" and so on. It stops at the first
                // style that is accepted or at the first name not yet in use, and that name is
                // used for the copy.
                while ((destinationStyle = this.DestinationDocument.Styles.FindStyle(destinationStyleName)) != null)
                {
                    // If the style with equivalent scope is found, use it.
                    if (this.UseDestinationStyles || destinationStyle.ResolvedEquals(sourceStyle))
                    {
                        // Add rather than an indexer assignment: the TryGetValue check above
                        // guarantees the key is absent, so a duplicate here would mean a recursive
                        // call mapped it first and would throw.
                        this.styles.Add(sourceStyle, destinationStyle);
                        break;
                    }

                    // For example, when "Heading" exists but differs, the next candidates are
                    // "Heading_1" and then "Heading_2"; the suffix is always built from the
                    // original name, never appended to the last candidate.
                    destinationStyleName = sourceStyle.Name + "_" + (++count).ToString(CultureInfo.InvariantCulture);
                    hasNameConflict = true;
                }
            }
            else if (this.SourceDocument.Styles.Contains(sourceStyle))
            {
                int count = 0;
                while (this.DestinationDocument.Styles.Contains(destinationStyleName))
                {
                    destinationStyleName = sourceStyle.Name + "_" + (++count).ToString(CultureInfo.InvariantCulture);
                }
            }


            // destinationStyle is null here when the name probe ended on an unused name, or when
            // the list branch ran, which never assigns it.
            if (destinationStyle == null)
            {
                // Create a style and add it to the mapping.
                destinationStyle = sourceStyle.CreateCloneInstance();
                // The copy must not become the destination's default style; only the source's
                // default flag was cloned.
                destinationStyle.Default = false;
                // The mapping is recorded before FixStyle runs, so a base or linked style chain
                // that leads back to this style finds the mapping instead of recursing forever.
                this.styles.Add(sourceStyle, destinationStyle);

                // Fix the created style.
                FixStyle(sourceStyle, destinationStyle, destinationStyleName, hasNameConflict && !this.UseDestinationStyles && !destinationStyle.ResolvedEquals(sourceStyle));

                // Add the style to the destination document.
                // Numbering styles must be added regardless of whether they are referenced or not
                // because unreferenced numbering styles contain numbering instances (nums).
                if (destinationStyle.StyleType == StyleType.List && !this.SourceDocument.Styles.Contains(sourceStyle))
                    destinationStyle.SetDocument(this.DestinationDocument, false,
                        sourceStyle.BaseStyle != null && this.SourceDocument.Styles.Contains(sourceStyle.BaseStyle)); // numbering styles do not need to be linked from the destination document if the base style does not exist in it either
                else
                    AddDestinationStyle(destinationStyle);
            }

            return destinationStyle;
        }

        /// <summary>
        /// Copies the relationships and preserved parts that a source element references, so that
        /// content which is not modelled still resolves after the element moves to another
        /// document.
        /// </summary>
        internal void ImportPreservedElementsRelationships(Element sourceElement, Element targetElement)
        {
            // Within one document the relationships are already valid, so there is nothing to
            // copy.
            if (sourceElement.Document == targetElement.Document)
                return;

            DocumentPreservationData sourceDocPreservation = sourceElement.Document.Tag as DocumentPreservationData;
            Dictionary<string, Relationship> sourceElementRelationships;
            if (sourceDocPreservation != null && sourceDocPreservation.PreservedElementsRelationships.TryGetValue(sourceElement, out sourceElementRelationships))
            {
                if (targetElement.Document.Tag == null)
                {
                    // This is a document that was not loaded or saved from/to a package, but only in memory.
                    // We need to attach preservation data in order to reference content of preserved targets that we are about to import to it.
                    targetElement.Document.Tag = new DocumentPreservationData();
                }

                DocumentPreservationData targetDocPreservation = targetElement.Document.Tag as DocumentPreservationData;
                // A Tag of some other type is left untouched and no relationships are imported.
                if (targetDocPreservation == null)
                {
                    return;
                }

                foreach (var relationship in sourceElementRelationships)
                {
                    // First, re-create the relationship part in the target document.
                    if (!targetDocPreservation.DocumentRels.ContainsKey(relationship.Key))
                    {
                        // Add a new relationship.
                        targetDocPreservation.AddDocumentRelationship(relationship.Key, relationship.Value, true);
                        targetDocPreservation.AddPreservedElementRelationship(targetElement, relationship.Key, relationship.Value.Clone());

                        // Add a preserved part used by the relationship.
                        var part = sourceDocPreservation.PreservedParts.FirstOrDefault(d => d.NameHint.ToLowerInvariant().Contains(relationship.Value.Target.ToLowerInvariant()));
                        if (part != null)
                            targetDocPreservation.AddPreservedPart(part, true);
                    }
                    else
                    {
                        targetDocPreservation.UpdatePreservedElementRelationshipKey(sourceElement, targetElement);
                    }
                }
            }
        }

        /// <summary>
        /// Base styles are added first, recursively, so that a style is never added to the
        /// collection ahead of its base. Styles that already belong to a document stop the
        /// recursion.
        /// </summary>
        private void AddDestinationStyle(Style style)
        {
            if (style.Document != null)
                return;

            if (style.BaseStyle != null)
                AddDestinationStyle(style.BaseStyle);

            this.DestinationDocument.Styles.Add(style);
        }

        private ListStyleInstance GetOrCreateNum(ListStyleInstance sourceNum)
        {
            // The source's "no numbering" instance maps to the destination's own NoNum sentinel
            // rather than to a copy.
            if (sourceNum == this.SourceDocument.Styles.NoNum)
                return this.DestinationDocument.Styles.NoNum;

            ListStyleInstance num;
            if (!this.nums.TryGetValue(sourceNum, out num))
            {
                // GetOrAddDestinationStyle can re-enter this method through list level paragraph
                // formats, so the key may already be present when it returns. The ContainsKey
                // check below avoids a duplicate-key exception, and in that case the instance
                // created here is still returned.
                num = new ListStyleInstance((ListStyle) GetOrAddDestinationStyle(sourceNum.style));
                if (!this.nums.ContainsKey(sourceNum))
                    this.nums.Add(sourceNum, num);
                for (int i = 0; i < sourceNum.lvlOverride.Length; i++)
                {
                    ListLevelOverride lvlOverride = sourceNum.lvlOverride[i];
                    if (lvlOverride != null)
                    {
                        ListLevelOverride overrideInstance = new ListLevelOverride();
                        num.lvlOverride[i] = overrideInstance;
                        overrideInstance.startOverride = lvlOverride.startOverride;
                        if (lvlOverride.lvl != null)
                        {
                            // Only overrides that carry their own level formatting import level
                            // data; a start override alone is copied as a value.
                            ImportListLevelFormatData(sourceNum[i], num[i], true);
                        }
                    }
                }
            }

            return num;
        }

        private Picture GetOrCreateBulletPicture(Picture sourceBulletPicture)
        {
            Picture bulletPicture;
            // Each source picture is imported once, so several levels sharing one bullet picture
            // also share it in the destination.
            if (!this.bulletPictures.TryGetValue(sourceBulletPicture, out bulletPicture))
                this.bulletPictures.Add(sourceBulletPicture, bulletPicture = this.DestinationDocument.Import(sourceBulletPicture, false, this));

            return bulletPicture;
        }

        /// <summary>
        /// Makes a cloned style consistent with the destination: it sets the name, re-imports every
        /// kind of format data so that linked styles and numbering point into the destination, and
        /// then maps the base style.
        /// </summary>
        private void FixStyle(Style sourceStyle, Style destinationStyle, string destinationStyleName, bool resolveFormatValues)
        {
            // Set destination style name if indicated.
            if (destinationStyleName != null)
                destinationStyle.Name = destinationStyleName;

            // Ensure that the destination style has format providers created for all the source format data of this style.
            switch (sourceStyle.StyleType)
            {
                case StyleType.Character:
                    CharacterStyle charSourceStyle = (CharacterStyle)sourceStyle;
                    CharacterStyle charDestinationStyle = (CharacterStyle)destinationStyle;
                    ImportFormatData<CharacterFormatData>(charSourceStyle, charDestinationStyle, false);
                    break;
                case StyleType.Paragraph:
                    ParagraphStyle paraSourceStyle = (ParagraphStyle)sourceStyle;
                    ParagraphStyle paraDestinationStyle = (ParagraphStyle)destinationStyle;
                    ImportFormatData<ParagraphFormatData>(paraSourceStyle, paraDestinationStyle, false);
                    ImportFormatData<CharacterFormatData>(paraSourceStyle, paraDestinationStyle, false);
                    if (resolveFormatValues)
                    {
                        // Instead of using linked styles, clone the format values and assign them directly to the destination style.
                        paraDestinationStyle.CharacterFormat = paraSourceStyle.CharacterFormat.Clone(true);
                        paraDestinationStyle.ParagraphFormat = paraSourceStyle.ParagraphFormat.Clone(true);
                        // For the default paragraph style, spacing after, line spacing and the
                        // line spacing rule are copied again explicitly after cloning, so the copy
                        // keeps the source values for these three.
                        if (paraSourceStyle.Default)
                        {
                            double? spaceAfter = paraSourceStyle.ParagraphFormat.Data.SpaceAfter;
                            if (spaceAfter != paraDestinationStyle.ParagraphFormat.Data.SpaceAfter)
                                paraDestinationStyle.ParagraphFormat.Data.SpaceAfter = paraSourceStyle.ParagraphFormat.Data.SpaceAfter;

                            spaceAfter = paraSourceStyle.ParagraphFormat.Data.LineSpacing;
                            if (spaceAfter != paraDestinationStyle.ParagraphFormat.Data.LineSpacing)
                                paraDestinationStyle.ParagraphFormat.Data.LineSpacing = paraSourceStyle.ParagraphFormat.Data.LineSpacing;

                            LineSpacingRule? spacingRule = paraSourceStyle.ParagraphFormat.Data.LineSpacingRule;
                            if (spacingRule != paraDestinationStyle.ParagraphFormat.Data.LineSpacingRule)
                                paraDestinationStyle.ParagraphFormat.Data.LineSpacingRule = paraSourceStyle.ParagraphFormat.Data.LineSpacingRule;
                        }
                    }
                    if (paraSourceStyle.listFormatData != null)
                    {
                        ImportListFormatData(paraSourceStyle, paraDestinationStyle, false);
                    }
                    break;
                case StyleType.List:
                    ListStyle listSourceStyle = (ListStyle)sourceStyle;
                    ListStyle listDestinationStyle = (ListStyle)destinationStyle;
                    for (int i = 0; i < listSourceStyle.lvl.Length; i++)
                    {
                        if (listSourceStyle.lvl[i] != null)
                            ImportListLevelFormatData(listSourceStyle[i], listDestinationStyle[i], false);
                    }
                    break;
                case StyleType.Table:
                    TableStyle tableSourceStyle = (TableStyle)sourceStyle;
                    TableStyle tableDestinationStyle = (TableStyle)destinationStyle;
                    ImportFormatData<TableFormatData>(tableSourceStyle, tableDestinationStyle, false);
                    ImportFormatData<TableRowFormatData>(tableSourceStyle, tableDestinationStyle, false);
                    ImportFormatData<TableCellFormatData>(tableSourceStyle, tableDestinationStyle, false);
                    ImportFormatData<ParagraphFormatData>(tableSourceStyle, tableDestinationStyle, false);
                    ImportFormatData<CharacterFormatData>(tableSourceStyle, tableDestinationStyle, false);
                    if (resolveFormatValues)
                    {
                        // Instead of using linked styles, clone the format values and assign them directly to the destination style.
                        tableDestinationStyle.TableFormat = tableSourceStyle.TableFormat.Clone(true);
                        tableDestinationStyle.RowFormat = tableSourceStyle.RowFormat.Clone(true);
                        tableDestinationStyle.CellFormat = tableSourceStyle.CellFormat.Clone(true);
                        tableDestinationStyle.ParagraphFormat = tableSourceStyle.ParagraphFormat.Clone(true);
                        tableDestinationStyle.CharacterFormat = tableSourceStyle.CharacterFormat.Clone(true);
                    }
                    foreach (TableStyleFormat sourceFormat in tableSourceStyle.ConditionalFormats)
                    {
                        // The indexer is taken to return the destination's conditional format of
                        // the same type, so every source conditional format has a target to fill.
                        TableStyleFormat destinationFormat = tableDestinationStyle.ConditionalFormats[sourceFormat.FormatType];
                        ImportFormatData<TableFormatData>(sourceFormat, destinationFormat, false);
                        ImportFormatData<TableRowFormatData>(sourceFormat, destinationFormat, false);
                        ImportFormatData<TableCellFormatData>(sourceFormat, destinationFormat, false);
                        ImportFormatData<ParagraphFormatData>(sourceFormat, destinationFormat, false);
                        ImportFormatData<CharacterFormatData>(sourceFormat, destinationFormat, false);
                        if (resolveFormatValues)
                        {
                            // Instead of using linked styles, clone the format values and assign them directly to the destination style.
                            destinationFormat.TableFormat = sourceFormat.TableFormat.Clone(true);
                            destinationFormat.RowFormat = sourceFormat.RowFormat.Clone(true);
                            destinationFormat.CellFormat = sourceFormat.CellFormat.Clone(true);
                            destinationFormat.ParagraphFormat = sourceFormat.ParagraphFormat.Clone(true);
                            destinationFormat.CharacterFormat = sourceFormat.CharacterFormat.Clone(true);
                        }
                    }
                    break;
            }

            // Resolve base style.
            if (sourceStyle.BaseStyle != null)
                destinationStyle.BaseStyle = GetOrAddDestinationStyle(sourceStyle.BaseStyle);
        }

        internal void ImportFormatData<T>(IFormatProvider<T> sourceFormatProvider, IFormatProvider<T> destinationFormatProvider,
            bool setDocument) where T : FormatData<T>
        {
            // Within one document the format data is shared rather than cloned. It is frozen
            // first, so that a change through either provider cannot affect the other.
            if (this.DestinationDocument == this.SourceDocument)
            {
                T destinationFormatData = sourceFormatProvider.Item;
                destinationFormatData.Freeze();
                destinationFormatProvider.Item = destinationFormatData;
                return;
            }

            // When setDocument is false the clone is left unattached to any document, as style
            // format data is; the style attaches it when it is added.
            T importedFormatData = sourceFormatProvider.Item.Clone(setDocument ? this.DestinationDocument : null);
            // Fix style mapping.
            Style linkedStyle = importedFormatData.Style;
            if (linkedStyle != null)
                importedFormatData.Style = GetOrAddDestinationStyle(linkedStyle);
            // If we have source formatting of a deleted paragraph, it doesn't matter what is mapped to revision format data.
            // We will eventually set the same format instance to deleted paragraph in a destination *if* it is deleted,
            // otherwise we'll get a new instance by cloning using deleted paragraph destination instance as a source.
            FormatData<T> importedFormatRevisionData = (FormatData<T>) importedFormatData.RevisionFormatData;
            Style linkedFormatRevisionStyle = importedFormatRevisionData != null ? importedFormatRevisionData.Style : null;
            if (linkedFormatRevisionStyle != null)
                importedFormatData.RevisionFormatData.Style = GetOrAddDestinationStyle(linkedFormatRevisionStyle);

            // Add format resource if needed.
            destinationFormatProvider.Item = importedFormatData;
            // Registering with the factory lets identical format data be shared in the
            // destination; providers without a factory simply keep their own copy.
            if (destinationFormatProvider.Factory != null)
                destinationFormatProvider.Factory.AddItem(destinationFormatProvider);
        }

        internal void ImportListFormatData(IListFormatProvider sourceListFormatProvider, IListFormatProvider destinationListFormatProvider,
            bool setDocument)
        {
            if (this.DestinationDocument == this.SourceDocument)
            {
                ListFormatData destinationFormatData = sourceListFormatProvider.Item;
                destinationFormatData.Freeze();
                destinationListFormatProvider.Item = destinationFormatData;
                return;
            }

            ListFormatData importedListFormatData = sourceListFormatProvider.Item.Clone(setDocument ? this.DestinationDocument : null);
            // The numbering instance is remapped so that the paragraph refers to destination
            // numbering, or to the destination NoNum sentinel.
            if (importedListFormatData.Num != null)
            {
                importedListFormatData.Num = GetOrCreateNum(importedListFormatData.Num);
            }
            destinationListFormatProvider.Item = importedListFormatData;
            if (destinationListFormatProvider.Factory != null)
                destinationListFormatProvider.Factory.AddItem(destinationListFormatProvider);
        }

        private void ImportListLevelFormatData(IListLevelFormatProvider sourceListLevelFormatProvider, IListLevelFormatProvider destinationListLevelFormatProvider,
            bool setDocument)
        {
            if (this.DestinationDocument == this.SourceDocument)
            {
                ListLevelFormatData destinationFormatData = sourceListLevelFormatProvider.Item;
                destinationFormatData.Freeze();
                destinationListLevelFormatProvider.Item = destinationFormatData;
                return;
            }

            ListLevelFormatData importedListLevelFormatData = sourceListLevelFormatProvider.Item.Clone(setDocument ? this.DestinationDocument : null);
            // Fix linked style.
            if (importedListLevelFormatData.PStyle != null)
                importedListLevelFormatData.PStyle = (ParagraphStyle)GetOrAddDestinationStyle(importedListLevelFormatData.PStyle);
            // Fix linked bullet picture.
            if (importedListLevelFormatData.LvlPicBullet != null)
            {
                importedListLevelFormatData.LvlPicBullet = GetOrCreateBulletPicture(importedListLevelFormatData.LvlPicBullet);
            }
            // Fix format data.
            if (importedListLevelFormatData.PPr != null)
                ImportFormatData<ParagraphFormatData>(sourceListLevelFormatProvider.ParagraphFormatProvider, importedListLevelFormatData, setDocument);
            if (importedListLevelFormatData.RPr != null)
                ImportFormatData<CharacterFormatData>(sourceListLevelFormatProvider.CharacterFormatProvider, importedListLevelFormatData, setDocument);
            // Add imported format data to destination document if necessary.
            destinationListLevelFormatProvider.Item = importedListLevelFormatData;
            if (destinationListLevelFormatProvider.Factory != null)
                destinationListLevelFormatProvider.Factory.AddItem(destinationListLevelFormatProvider);
        }

        private static void VerifyDocument(DocumentModel expectedDocument, DocumentModel actualDocument, string expectedDocumentName, string paramName)
        {
            if (actualDocument != expectedDocument)
                throw new ArgumentException(string.Format(CultureInfo.InvariantCulture, "Argument '{0}' does not belong to {1} document from the current import mapping.", paramName, expectedDocumentName), paramName);
        }

        #region Fields

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IDictionary<Style, Style> styles = new Dictionary<Style, Style>();
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IDictionary<ListStyleInstance, ListStyleInstance> nums = new Dictionary<ListStyleInstance, ListStyleInstance>();
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IDictionary<Picture, Picture> bulletPictures = new Dictionary<Picture, Picture>();
        #endregion
    }
}
