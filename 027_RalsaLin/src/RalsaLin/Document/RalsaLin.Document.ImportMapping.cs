/*
 * Copies styles, list instances and bullet pictures from a source document into a destination
 * document, and remembers each source object's counterpart so later imports through the same
 * mapping reuse it. GetOrAddDestinationStyle either matches a destination style by name or clones
 * the source style, registers the clone and calls FixStyle. FixStyle imports format data through
 * the Import*FormatData methods, which call back into GetOrAddDestinationStyle, GetOrCreateNum and
 * GetOrCreateBulletPicture for every reference they meet. The three dictionaries are the shared
 * state that keeps repeated or circular references from being imported twice. When both documents
 * are the same, format data is frozen and shared rather than cloned.
 */
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.OpenXml.Preservation;
using RalsaLin.Packaging.Preservation;
using PreservedPart = RalsaLin.Packaging.Preservation.PreservedPart;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.Linq;

namespace RalsaLin.Document;

public sealed class ImportMapping
{
    /// <summary>
    /// Maps each source style to one destination style; filled by GetOrAddDestinationStyle and
    /// SetDestinationStyle.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly IDictionary<Style, Style> styles = new Dictionary<Style, Style>();

    /// <summary>
    /// Maps a source list instance to its imported copy. The source NoNum is never stored here,
    /// because it maps straight to the destination NoNum.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly IDictionary<ListStyleInstance, ListStyleInstance> nums = new Dictionary<ListStyleInstance, ListStyleInstance>();

    /// <summary>
    /// Caches imported bullet pictures, so a picture shared by several list levels is imported
    /// once.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly IDictionary<Picture, Picture> bulletPictures = new Dictionary<Picture, Picture>();

    public DocumentModel SourceDocument { get; private set; }

    public DocumentModel DestinationDocument { get; private set; }

    /// <summary>
    /// When true, a destination style with the same name is reused even if its resolved formatting
    /// differs from the source style.
    /// </summary>
    public bool UseDestinationStyles { get; private set; }

    public ImportMapping(DocumentModel sourceDocument, DocumentModel destinationDocument, bool useDestinationStyles)
    {
        if (sourceDocument == null)
        {
            throw new ArgumentNullException("sourceDocument");
        }
        if (destinationDocument == null)
        {
            throw new ArgumentNullException("destinationDocument");
        }
        SourceDocument = sourceDocument;
        DestinationDocument = destinationDocument;
        UseDestinationStyles = useDestinationStyles;
    }

    /// <summary>
    /// Only looks up an existing mapping. It returns null for a null or unmapped style and never
    /// imports anything.
    /// </summary>
    public Style GetDestinationStyle(Style sourceStyle)
    {
        Style value;
        if (sourceStyle == null || !styles.TryGetValue(sourceStyle, out value))
        {
            return null;
        }
        return value;
    }

    /// <summary>
    /// A null destination style removes the mapping, so GetOrAddDestinationStyle resolves the
    /// source style again.
    /// </summary>
    public void SetDestinationStyle(Style sourceStyle, Style destinationStyle)
    {
        if (sourceStyle == null)
        {
            throw new ArgumentNullException("sourceStyle");
        }
        // Both styles must belong to this mapping's documents and share a style type; a null
        // destination skips those checks.
        VerifyDocument(SourceDocument, sourceStyle.Document, "source", "sourceStyle");
        if (destinationStyle != null)
        {
            VerifyDocument(DestinationDocument, destinationStyle.Document, "destination", "destinationStyle");
            if (destinationStyle.StyleType != sourceStyle.StyleType)
            {
                throw new ArgumentException("Source and destination style are not of the same type.");
            }
        }
        if (destinationStyle == null)
        {
            styles.Remove(sourceStyle);
        }
        else
        {
            styles[sourceStyle] = destinationStyle;
        }
    }

    public Style GetOrAddDestinationStyle(Style sourceStyle)
    {
        // A mapping set earlier, by this method or by SetDestinationStyle, wins over any name
        // lookup.
        if (styles.TryGetValue(sourceStyle, out var value))
        {
            return value;
        }
        // text is the name the clone gets. flag records that a same-named destination style
        // existed but could not be reused, which later decides whether format values are resolved.
        string text = sourceStyle.Name;
        bool flag = false;
        // Only styles other than list styles and list-bearing paragraph styles may reuse a
        // destination style with the same name; list-related styles always get a new clone.
        if (sourceStyle.StyleType != StyleType.List && (sourceStyle.StyleType != StyleType.Paragraph || !((ParagraphStyle)sourceStyle).ListFormat.IsList))
        {
            // Walks the names Name, Name_1, Name_2 and so on, because suffix is incremented in the
            // body before the header rebuilds text. Example: if "Quote" exists but differs and
            // "Quote_1" does not exist, FindStyle returns null for "Quote_1", value stays null,
            // and the clone is named "Quote_1" with flag set.
            for (int suffix = 0; (value = DestinationDocument.Styles.FindStyle(text)) != null; text = sourceStyle.Name + "_" + suffix.ToString())
            {
                // A match ends the search with value set, so no clone is made below.
                if (UseDestinationStyles || value.ResolvedEquals(sourceStyle))
                {
                    styles.Add(sourceStyle, value);
                    break;
                }
                flag = true;
                suffix++;
            }
        }
        else if (SourceDocument.Styles.Contains(sourceStyle))
        {
            int suffix = 0;
            while (DestinationDocument.Styles.Contains(text))
            {
                suffix++;
                text = sourceStyle.Name + "_" + suffix.ToString();
            }
        }
        if (value == null)
        {
            // The clone is registered before FixStyle runs because FixStyle resolves base and
            // referenced styles through this method. A reference back to this style must then find
            // the mapping instead of cloning again.
            value = sourceStyle.CreateCloneInstance();
            value.Default = false;
            styles.Add(sourceStyle, value);
            // Format values are resolved only after a name clash, when destination styles are not
            // preferred and the clone does not resolve equal to its source.
            FixStyle(sourceStyle, value, text, flag && !UseDestinationStyles && !value.ResolvedEquals(sourceStyle));
            // A list style outside the source collection is only attached to the destination
            // document, not added to its style collection.
            if (value.StyleType == StyleType.List && !SourceDocument.Styles.Contains(sourceStyle))
            {
                value.SetDocument(DestinationDocument, false, sourceStyle.BaseStyle != null && SourceDocument.Styles.Contains(sourceStyle.BaseStyle));
            }
            else
            {
                AddDestinationStyle(value);
            }
        }
        return value;
    }

    /// <summary>
    /// Adds a style after its base chain, recursing until it reaches a style that already has a
    /// document. Base styles therefore enter the collection before the styles derived from them.
    /// </summary>
    private void AddDestinationStyle(Style style)
    {
        if (style.Document != null)
        {
            return;
        }
        if (style.BaseStyle != null)
        {
            AddDestinationStyle(style.BaseStyle);
        }
        DestinationDocument.Styles.Add(style);
    }

    /// <summary>
    /// Builds a destination list instance on the imported list style and copies each non-null level
    /// override.
    /// </summary>
    private ListStyleInstance GetOrCreateNum(ListStyleInstance sourceNum)
    {
        if (sourceNum == SourceDocument.Styles.NoNum)
        {
            return DestinationDocument.Styles.NoNum;
        }
        if (!nums.TryGetValue(sourceNum, out var value))
        {
            value = new ListStyleInstance((ListStyle)GetOrAddDestinationStyle(sourceNum.style));
            // Importing the list style above can reach this method again for the same source
            // instance through list-bearing paragraph styles. This check keeps Add from throwing;
            // in that case the earlier entry stays in the dictionary.
            if (!nums.ContainsKey(sourceNum))
            {
                nums.Add(sourceNum, value);
            }
            for (int i = 0; i < sourceNum.lvlOverride.Length; i++)
            {
                ListLevelOverride listLevelOverride = sourceNum.lvlOverride[i];
                if (listLevelOverride != null)
                {
                    // The start override is always copied. The level format is imported only when
                    // the override carries one, and then with setDocument true.
                    ListLevelOverride listLevelOverride2 = (value.lvlOverride[i] = new ListLevelOverride());
                    listLevelOverride2.startOverride = listLevelOverride.startOverride;
                    if (listLevelOverride.lvl != null)
                    {
                        ImportListLevelFormatData(sourceNum[i], value[i], setDocument: true);
                    }
                }
            }
        }
        return value;
    }

    private Picture GetOrCreateBulletPicture(Picture sourceBulletPicture)
    {
        if (!bulletPictures.TryGetValue(sourceBulletPicture, out var value))
        {
            bulletPictures.Add(sourceBulletPicture, value = DestinationDocument.Import(sourceBulletPicture, false, this));
        }
        return value;
    }

    /// <summary>
    /// Renames the clone, imports each kind of format data its style type carries, and remaps the
    /// base style last. resolveFormatValues replaces the imported formats with copies made by the
    /// source formats' Clone(true).
    /// </summary>
    private void FixStyle(Style sourceStyle, Style destinationStyle, string destinationStyleName, bool resolveFormatValues)
    {
        if (destinationStyleName != null)
        {
            destinationStyle.Name = destinationStyleName;
        }
        switch (sourceStyle.StyleType)
        {
            case StyleType.Character:
                {
                    CharacterStyle sourceFormatProvider2 = (CharacterStyle)sourceStyle;
                    CharacterStyle destinationFormatProvider2 = (CharacterStyle)destinationStyle;
                    ImportFormatData<CharacterFormatData>(sourceFormatProvider2, destinationFormatProvider2, setDocument: false);
                    if (resolveFormatValues)
                    {
                        destinationFormatProvider2.CharacterFormat = sourceFormatProvider2.CharacterFormat.Clone(true);
                    }
                    break;
                }
            case StyleType.Paragraph:
                {
                    ParagraphStyle paragraphStyle = (ParagraphStyle)sourceStyle;
                    ParagraphStyle destinationParagraphStyle = (ParagraphStyle)destinationStyle;
                    ImportFormatData<ParagraphFormatData>(paragraphStyle, destinationParagraphStyle, setDocument: false);
                    ImportFormatData<CharacterFormatData>(paragraphStyle, destinationParagraphStyle, setDocument: false);
                    if (resolveFormatValues)
                    {
                        destinationParagraphStyle.CharacterFormat = paragraphStyle.CharacterFormat.Clone(true);
                        destinationParagraphStyle.ParagraphFormat = paragraphStyle.ParagraphFormat.Clone(true);
                        // For a default paragraph style, SpaceAfter, LineSpacing and
                        // LineSpacingRule on the destination data are set to the source values
                        // wherever they differ after the cloning above.
                        if (paragraphStyle.Default)
                        {
                            if (paragraphStyle.ParagraphFormat.Data.SpaceAfter != destinationParagraphStyle.ParagraphFormat.Data.SpaceAfter)
                            {
                                destinationParagraphStyle.ParagraphFormat.Data.SpaceAfter = paragraphStyle.ParagraphFormat.Data.SpaceAfter;
                            }
                            if (paragraphStyle.ParagraphFormat.Data.LineSpacing != destinationParagraphStyle.ParagraphFormat.Data.LineSpacing)
                            {
                                destinationParagraphStyle.ParagraphFormat.Data.LineSpacing = paragraphStyle.ParagraphFormat.Data.LineSpacing;
                            }
                            if (paragraphStyle.ParagraphFormat.Data.LineSpacingRule != destinationParagraphStyle.ParagraphFormat.Data.LineSpacingRule)
                            {
                                destinationParagraphStyle.ParagraphFormat.Data.LineSpacingRule = paragraphStyle.ParagraphFormat.Data.LineSpacingRule;
                            }
                        }
                    }
                    // A null listFormatData means the style has no list format of its own, so
                    // nothing is imported.
                    if (paragraphStyle.listFormatData != null)
                    {
                        ImportListFormatData(paragraphStyle, destinationParagraphStyle, setDocument: false);
                    }
                    break;
                }
            case StyleType.List:
                {
                    ListStyle listStyle = (ListStyle)sourceStyle;
                    ListStyle listStyle2 = (ListStyle)destinationStyle;
                    // Only levels present in the source list style are imported; null entries
                    // leave the destination level as it is.
                    for (int j = 0; j < listStyle.lvl.Length; j++)
                    {
                        if (listStyle.lvl[j] != null)
                        {
                            ImportListLevelFormatData(listStyle[j], listStyle2[j], setDocument: false);
                        }
                    }
                    break;
                }
            case StyleType.Table:
                {
                    RalsaLin.Document.Tables.TableStyle tableStyle = (RalsaLin.Document.Tables.TableStyle)sourceStyle;
                    RalsaLin.Document.Tables.TableStyle tableStyle2 = (RalsaLin.Document.Tables.TableStyle)destinationStyle;
                    ImportFormatData<TableFormatData>(tableStyle, tableStyle2, setDocument: false);
                    ImportFormatData<TableRowFormatData>(tableStyle, tableStyle2, setDocument: false);
                    ImportFormatData<TableCellFormatData>(tableStyle, tableStyle2, setDocument: false);
                    ImportFormatData<ParagraphFormatData>(tableStyle, tableStyle2, setDocument: false);
                    ImportFormatData<CharacterFormatData>(tableStyle, tableStyle2, setDocument: false);
                    if (resolveFormatValues)
                    {
                        tableStyle2.TableFormat = tableStyle.TableFormat.Clone(true);
                        tableStyle2.RowFormat = tableStyle.RowFormat.Clone(true);
                        tableStyle2.CellFormat = tableStyle.CellFormat.Clone(true);
                        tableStyle2.ParagraphFormat = tableStyle.ParagraphFormat.Clone(true);
                        tableStyle2.CharacterFormat = tableStyle.CharacterFormat.Clone(true);
                    }
                    foreach (RalsaLin.Document.Tables.TableStyleFormat conditionalFormat in tableStyle.ConditionalFormats)
                    {
                        // Each source conditional format is paired with the destination
                        // conditional format of the same FormatType.
                        RalsaLin.Document.Tables.TableStyleFormat tableStyleFormat = tableStyle2.ConditionalFormats[conditionalFormat.FormatType];
                        ImportFormatData<TableFormatData>(conditionalFormat, tableStyleFormat, setDocument: false);
                        ImportFormatData<TableRowFormatData>(conditionalFormat, tableStyleFormat, setDocument: false);
                        ImportFormatData<TableCellFormatData>(conditionalFormat, tableStyleFormat, setDocument: false);
                        ImportFormatData<ParagraphFormatData>(conditionalFormat, tableStyleFormat, setDocument: false);
                        ImportFormatData<CharacterFormatData>(conditionalFormat, tableStyleFormat, setDocument: false);
                        if (resolveFormatValues)
                        {
                            tableStyleFormat.TableFormat = conditionalFormat.TableFormat.Clone(true);
                            tableStyleFormat.RowFormat = conditionalFormat.RowFormat.Clone(true);
                            tableStyleFormat.CellFormat = conditionalFormat.CellFormat.Clone(true);
                            tableStyleFormat.ParagraphFormat = conditionalFormat.ParagraphFormat.Clone(true);
                            tableStyleFormat.CharacterFormat = conditionalFormat.CharacterFormat.Clone(true);
                        }
                    }
                    break;
                }
        }
        // The clone is already registered, so a base chain that leads back to this style finds the
        // mapping.
        if (sourceStyle.BaseStyle != null)
        {
            destinationStyle.BaseStyle = GetOrAddDestinationStyle(sourceStyle.BaseStyle);
        }
    }

    /// <summary>
    /// Within one document the same item is frozen and shared by both providers. Across documents
    /// it is cloned, attached to the destination document only when setDocument is true, and has
    /// its style references remapped.
    /// </summary>
    internal void ImportFormatData<T>(IFormatProvider<T> sourceFormatProvider, IFormatProvider<T> destinationFormatProvider, bool setDocument) where T : FormatData<T>
    {
        if (DestinationDocument == SourceDocument)
        {
            T item = sourceFormatProvider.Item;
            item.Freeze();
            destinationFormatProvider.Item = item;
            return;
        }
        T val = sourceFormatProvider.Item.Clone(setDocument ? DestinationDocument : null);
        Style style = val.Style;
        if (style != null)
        {
            val.Style = GetOrAddDestinationStyle(style);
        }
        // The cast and null-conditional cover format data that has no revision data.
        if (((FormatData<T>)val.RevisionFormatData)?.Style != null)
        {
            val.RevisionFormatData.Style = GetOrAddDestinationStyle(val.RevisionFormatData.Style);
        }
        destinationFormatProvider.Item = val;
        // The destination is registered with its factory, if it has one, only after its item is
        // set.
        if (destinationFormatProvider.Factory != null)
        {
            destinationFormatProvider.Factory.AddItem(destinationFormatProvider);
        }
    }

    /// <summary>
    /// Follows the same pattern as ImportFormatData, but the list instance is remapped through
    /// GetOrCreateNum.
    /// </summary>
    internal void ImportListFormatData(IListFormatProvider sourceListFormatProvider, IListFormatProvider destinationListFormatProvider, bool setDocument)
    {
        if (DestinationDocument == SourceDocument)
        {
            ListFormatData item = sourceListFormatProvider.Item;
            item.Freeze();
            destinationListFormatProvider.Item = item;
            return;
        }
        ListFormatData clone = sourceListFormatProvider.Item.Clone(setDocument ? DestinationDocument : null);
        if (clone.Num != null)
        {
            clone.Num = GetOrCreateNum(clone.Num);
        }
        destinationListFormatProvider.Item = clone;
        if (destinationListFormatProvider.Factory != null)
        {
            destinationListFormatProvider.Factory.AddItem(destinationListFormatProvider);
        }
    }

    /// <summary>
    /// Follows the same pattern for one list level. Its paragraph style and picture bullet are
    /// remapped, and its paragraph and character properties are imported into the clone before the
    /// clone is assigned.
    /// </summary>
    private void ImportListLevelFormatData(IListLevelFormatProvider sourceListLevelFormatProvider, IListLevelFormatProvider destinationListLevelFormatProvider, bool setDocument)
    {
        if (DestinationDocument == SourceDocument)
        {
            ListLevelFormatData item = sourceListLevelFormatProvider.Item;
            item.Freeze();
            destinationListLevelFormatProvider.Item = item;
            return;
        }
        ListLevelFormatData clone = sourceListLevelFormatProvider.Item.Clone(setDocument ? DestinationDocument : null);
        if (clone.PStyle != null)
        {
            clone.PStyle = (ParagraphStyle)GetOrAddDestinationStyle(clone.PStyle);
        }
        if (clone.LvlPicBullet != null)
        {
            clone.LvlPicBullet = GetOrCreateBulletPicture(clone.LvlPicBullet);
        }
        if (clone.PPr != null)
        {
            // The clone itself acts as the destination provider, so its PPr is replaced by a
            // remapped copy taken from the source level's paragraph format provider.
            ImportFormatData<ParagraphFormatData>(sourceListLevelFormatProvider.ParagraphFormatProvider, clone, setDocument);
        }
        if (clone.RPr != null)
        {
            ImportFormatData<CharacterFormatData>(sourceListLevelFormatProvider.CharacterFormatProvider, clone, setDocument);
        }
        destinationListLevelFormatProvider.Item = clone;
        if (destinationListLevelFormatProvider.Factory != null)
        {
            destinationListLevelFormatProvider.Factory.AddItem(destinationListLevelFormatProvider);
        }
    }

    /// <summary>
    /// Throws an ArgumentException naming paramName when the object's document is not the expected
    /// one. The message is formatted with the invariant culture.
    /// </summary>
    private static void VerifyDocument(DocumentModel expectedDocument, DocumentModel actualDocument, string expectedDocumentName, string paramName)
    {
        if (actualDocument != expectedDocument)
        {
            throw new ArgumentException(string.Format(CultureInfo.InvariantCulture, "Argument '{0}' does not belong to {1} document from the current import mapping.", paramName, expectedDocumentName), paramName);
        }
    }

    /// <summary>
    /// Carries preserved package relationships of a source element over to its copy in another
    /// document. Nothing happens within one document, when the source Tag is not preservation data,
    /// or when the element has no preserved relationships.
    /// </summary>
    internal void ImportPreservedElementsRelationships(Element sourceElement, Element targetElement)
    {
        if (sourceElement.Document == targetElement.Document || !(sourceElement.Document.Tag is DocumentPreservationData documentPreservationData) || !documentPreservationData.PreservedElementsRelationships.TryGetValue(sourceElement, out var value))
        {
            return;
        }
        // The target document gets preservation data on demand, but a Tag of any other type stops
        // the copy.
        if (targetElement.Document.Tag == null)
        {
            targetElement.Document.Tag = new DocumentPreservationData();
        }
        if (!(targetElement.Document.Tag is DocumentPreservationData documentPreservationData2))
        {
            return;
        }
        foreach (KeyValuePair<string, RalsaLin.Document.OpenXml.Relationship> relationship in value)
        {
            // A relationship id new to the target is added together with a cloned element
            // relationship. The first source preserved part whose name hint contains the
            // relationship target is added as well; both strings are lower-cased before the
            // comparison.
            if (!documentPreservationData2.DocumentRels.ContainsKey(relationship.Key))
            {
                documentPreservationData2.AddDocumentRelationship(relationship.Key, relationship.Value, true);
                documentPreservationData2.AddPreservedElementRelationship(targetElement, relationship.Key, relationship.Value.Clone());
                PreservedPart preservedPart = documentPreservationData.PreservedParts.FirstOrDefault((PreservedPart d) => d.NameHint.ToLowerInvariant().Contains(relationship.Value.Target.ToLowerInvariant()));
                if (preservedPart != null)
                {
                    documentPreservationData2.AddPreservedPart(preservedPart, true);
                }
            }
            else
            {
                // For an id already present, only the element key is moved from the source element
                // to the target element.
                documentPreservationData2.UpdatePreservedElementRelationshipKey(sourceElement, targetElement);
            }
        }
    }
}
