/*
 * Loads a DocumentModel from an Open XML word-processing package. Load makes a fresh reader, and
 * Read opens a PackageReader and a ReadContext over the stream, then reads the package parts in a
 * fixed order. Each result is stored either on the document or on the shared read context, where
 * later readers can use it. Properties, settings, theme and font table come first, then numbering,
 * styles, notes, glossary and comments, and the main body comes last. When unsupported features
 * are preserved, the document's Tag holds a DocumentPreservationData that collects uninterpreted
 * XML and whole parts; after the context is disposed, bookmarks lacking a start or end are
 * dropped.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Globalization;
using RalsaLin.OpenXml.Xml;

namespace RalsaLin.Document.OpenXml
{
    /// <summary>
    /// Reads <see cref="DocumentModel"/> from the flat OPC file.
    /// </summary>
    internal sealed class OpenXmlReader
    {
        /// <summary>
        /// Read context.
        /// </summary>
        private ReadContext readContext;

        /// <summary>
        /// The computed <see cref="DocumentModel"/> paragraph counter;
        /// </summary>
        private int paragraphCounter;

        /// <summary>
        /// Gets the package reader.
        /// </summary>
        private RalsaLin.Document.OpenXml.Packaging.PackageReader PackageReader
        {
            get
            {
                // The package reader belongs to the context that Read creates, and both are
                // disposed when Read's using block ends, so this is only meaningful while that
                // block runs.
                return readContext.PackageReader;
            }
        }

        /// <summary>
        /// Gets the DocuemntPreservation data.
        /// </summary>
        private RalsaLin.Document.OpenXml.Preservation.DocumentPreservationData DocumentPreservationData
        {
            get
            {
                // Read assigns Tag a new DocumentPreservationData only when preservation stays on,
                // and a null Tag casts to null. Every reader below checks the result for null
                // before adding preserved XML or parts.
                return (RalsaLin.Document.OpenXml.Preservation.DocumentPreservationData)readContext.Document.Tag;
            }
        }

        /// <summary>
        /// Gets the document.
        /// </summary>
        private DocumentModel Document
        {
            get
            {
                // Read takes its result from here right after building the context, so the
                // DocumentModel instance comes from ReadContext and not from this class.
                return readContext.Document;
            }
        }

        /// <summary>
        /// Storage for unsupported parts.
        /// </summary>
        private IDictionary<RalsaLin.Packaging.Part, RalsaLin.Packaging.Preservation.PreservedPart> preservedParts;

        /// <summary>
        /// Reads object model from the flat OPC stream.
        /// </summary>
        private DocumentModel Read(Stream stream, string path, DocxLoadOptions options)
        {
            // Both arguments are checked before any reader or context is built, so a null input
            // never leaves a half-opened package behind.
            if (stream == null)
                throw new ArgumentNullException("stream");
            if (options == null)
                throw new ArgumentNullException("options");

            DocumentModel result;
            // The context is disposed before the package reader because the using blocks nest in
            // reverse order. The readContext field keeps pointing at the disposed context after
            // the block ends.
            using (RalsaLin.Document.OpenXml.Packaging.PackageReader packageReader = CreatePackageReader(stream, path, options))
            using (this.readContext = new ReadContext(packageReader, path, options))
            {
                result = Document;

                // Strict Open XML packages have preservation switched off before Tag is assigned,
                // so for them DocumentPreservationData stays null and nothing unsupported is
                // collected.
                if(IsStrictOpenXml())
                {
                    readContext.PreserveUnsupportedFeatures = false;
                }

                if (readContext.PreserveUnsupportedFeatures)
                {
                    result.Tag = new RalsaLin.Document.OpenXml.Preservation.DocumentPreservationData();

                    // Only in the preservation case, the Size on the character format data that
                    // OpenXmlUtilities returns for the new document is cleared before any style or
                    // run is read.
                    OpenXmlUtilities.GetFormatData<RalsaLin.Document.StyleImplementation.CharacterFormatData>(result).Size = null;
                }

                // The counter is the difference of the two hash factors minus 130, and any
                // negative result becomes int.MaxValue. For example, a difference of 200 gives 70,
                // while a difference of 100 gives -30 and therefore int.MaxValue. The value is
                // later passed to DocumentReaderStrategy when the body is read.
                if ((paragraphCounter = result.HashFactorA - result.HashFactorB - 130) < 0)
                {
                    paragraphCounter = int.MaxValue;
                }

                // 2.1
                ReadCoreXml();

                // 2.2
                ReadAppXml();

                // 2.3
                ReadCustomXml();

                // 2.4
                ReadSettings();

                // 2.5
                ReadTheme();

                // 2.7
                ReadFontTable();

                // 4.3
                readContext.NumberingDefinitions = NumberingPartReader.Read(readContext);

                // 4.4
                readContext.StyleDefinitions = StylesPartReader.Read(readContext);

                // 4.5
                readContext.Footnotes = ReadNotes(NoteType.Footnote);

                // 4.6
                readContext.Endnotes = ReadNotes(NoteType.Endnote);

                // 4.9
                ReadGlossary();

                // 4.7
                ReadComments();

                // 3.2
                ReadDocumentXml();

                // The VBA project is read after the body and before preservation, and it goes
                // straight through the package reader rather than the context.
                ReadVbaProject();

                // This needs the comment references that only the body reader places in the
                // document, so it must follow ReadDocumentXml. It also has to run before
                // unsupported parts are frozen.
                RepairComments();

                // 5
                PreserveUnsupportedParts();
            }

            // This runs after the using block, once every part that can contribute bookmarks has
            // been read, and it only touches the document's bookmark collection.
            RemoveUncompleteBookmarks();

            return result;
        }

        private bool IsStrictOpenXml()
        {
            // Every relationship of every part is scanned, and the first type starting with the
            // Strict Open XML namespace prefix settles the answer. The comparison ignores case and
            // uses the invariant culture.
            foreach (var part in readContext.PackageReader.PartsInternal)
            {
                foreach (var rel in part.Relationships)
                {
                    if (rel.RelationshipType.StartsWith("http://purl.oclc.org/ooxml", true, CultureInfo.InvariantCulture))
                    {
                        return true;
                    }
                }
            }
            // Packages whose relationships all use transitional types, or that have no
            // relationships at all, are treated as transitional.
            return false;
        }

        /// <summary>
        /// Creates the flat OPC stream.
        /// </summary>
        private RalsaLin.Document.OpenXml.Packaging.PackageReader CreatePackageReader(Stream stream, string path, DocxLoadOptions options)
        {
            // Without a progress handler the package reader gets no tracker at all.
            if (options.ProgressChangedHandler == null)
            {
                return new RalsaLin.Document.OpenXml.Packaging.PackageReader(stream);
            }
            // The path identifies the source in progress reports when one is given; otherwise the
            // stream object itself is used.
            object progressSource = (path == null) ? (object)stream : (object)path;
            return new RalsaLin.Document.OpenXml.Packaging.PackageReader(stream, new DocumentProgressTracker(options.ProgressChangedHandler, options, progressSource, 0));
        }

        private void ReadTheme()
        {
            // The theme part is found through the package's theme relationship rather than a fixed
            // path, and a package without one leaves the context's Theme untouched.
            string themePartName = PackageReader.GetPartName("http://schemas.openxmlformats.org/officeDocument/2006/relationships/theme");
            if (string.IsNullOrEmpty(themePartName))
                return;

            readContext.ReadPart(themePartName, delegate(Stream themePartStream)
            {
                // The parsed theme is stored on the shared context before styles and body are
                // read, so those later readers can resolve theme colours and fonts from it.
                this.readContext.Theme = ReadTheme(themePartStream);
            }, false);
        }

        /// <summary>
        /// Read font table.
        /// </summary>
        private void ReadFontTable()
        {
            // Unlike the theme, the font table is looked up by its fixed path. Its result may be
            // null when no font lists alternative names.
            readContext.ReadPart("/word/fontTable.xml", delegate(Stream fontTablePartStream)
            {
                this.Document.alternativeFontNames = ReadFontTableAlternativeFontNames(fontTablePartStream);
            }, false);
        }

        /// <summary>
        /// Extracts alternative font names from the fontTable.xml file.
        /// </summary>
        private static IDictionary<string, IEnumerable<string>> ReadFontTableAlternativeFontNames(Stream fontTablePartStream)
        {
            var alternativeFontNames = new Dictionary<string, IEnumerable<string>>();
            // A root element other than fonts aborts the whole load with an
            // InvalidOperationException.
            XElement.Root(fontTablePartStream, delegate(XElement fonts)
            {
                if (fonts.Name != "fonts")
                    throw new InvalidOperationException(Messages.InvalidXmlElement("fonts", fonts.Name));

                foreach (XElement font in fonts.Elements)
                {
                    if (font.Name == "font")
                    {
                        // Fonts without a name attribute are skipped, because the name is the
                        // dictionary key.
                        string fontName = font["name"];
                        if (fontName == null)
                            continue;

                        foreach (XElement child in font.Elements)
                        {
                            if (child.Name != "altName")
                                continue;

                            // Only the first altName child of a font counts. If that child lacks
                            // val, the scan of that font stops without trying later altName
                            // children.
                            string altNames = child["val"];
                            if (altNames == null)
                                break;

                            // The list is split on commas with empty entries dropped, so
                            // "Arial,,Helvetica" yields two names. A later font with the same name
                            // replaces the earlier entry.
                            alternativeFontNames[fontName] = altNames.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
                            break;
                        }
                    }
                }
            });

            // An empty result is returned as null rather than as an empty dictionary, so the
            // document's alternativeFontNames is null for tables without alternatives.
            if (alternativeFontNames.Count <= 0)
                return null;

            return alternativeFontNames;
        }

        /// <summary>
        /// Read theme part.
        /// </summary>
        private static Theme ReadTheme(Stream themePartStream)
        {
            var themeColors = new Dictionary<string, Color>();
            var themeFonts = new ThemeFonts();
            // The theme root must be named theme. Only children of themeElements are read, and
            // within them only clrScheme and fontScheme groups matter.
            XElement.Root(themePartStream, delegate(XElement theme)
            {
                if (theme.Name != "theme")
                    throw new InvalidOperationException(Messages.InvalidXmlElement("theme", theme.Name));

                foreach (XElement element in theme.Elements)
                {
                    if (element.Name == "themeElements")
                    {
                        foreach (XElement group in element.Elements)
                        {
                            switch (group.Name)
                            {
                                case "clrScheme":
                                    {
                                        foreach (XElement item in group.Elements)
                                        {
                                            // Each clrScheme child is keyed by its element name,
                                            // such as dk1 or accent1. The first of its colour
                                            // children that ReadColor resolves is taken, and the
                                            // rest are ignored.
                                            string colorName = item.Name;
                                            foreach (XElement colorContent in item.Elements)
                                            {
                                                // The map built so far is handed to ReadColor along
                                                // with the colour element.
                                                System.Nullable<Color> c = RalsaLin.Document.OpenXml.Drawing.DrawingMLReader.ReadColor(colorContent, themeColors);
                                                if (c.HasValue)
                                                {
                                                    themeColors[colorName] = c.Value;
                                                    break;
                                                }
                                            }
                                        }

                                        Color color;
                                        // The text and background aliases are filled from the dark
                                        // and light slots only when the scheme has not defined
                                        // them itself. For example, tx1 takes dk1's colour and bg1
                                        // takes lt1's colour.
                                        if (!themeColors.ContainsKey("tx1") && themeColors.TryGetValue("dk1", out color))
                                        {
                                            themeColors.Add("tx1", color);
                                        }

                                        if (!themeColors.ContainsKey("tx2") && themeColors.TryGetValue("dk2", out color))
                                        {
                                            themeColors.Add("tx2", color);
                                        }

                                        if (!themeColors.ContainsKey("bg1") && themeColors.TryGetValue("lt1", out color))
                                        {
                                            themeColors.Add("bg1", color);
                                        }

                                        if (!themeColors.ContainsKey("bg2") && themeColors.TryGetValue("lt2", out color))
                                        {
                                            themeColors.Add("bg2", color);
                                        }

                                        // Any name still missing after the scheme and the aliases
                                        // is filled from DrawingMLConvert's built-in colour table.
                                        // This happens only when a clrScheme group is present.
                                        foreach (var KeyValue in RalsaLin.Document.OpenXml.Drawing.DrawingMLConvert.themeColors)
                                        {
                                            if (!themeColors.ContainsKey(KeyValue.Key))
                                            {
                                                themeColors.Add(KeyValue.Key, KeyValue.Value);
                                            }
                                        }
                                    }
                                    break;
                                case "fontScheme":
                                    {
                                        foreach (XElement fonts in group.Elements)
                                        {
                                            string latinFont = null;
                                            string eastAsiaFont = null;
                                            // Major and minor font collections each give a Latin
                                            // and an East Asian typeface. Elements with other
                                            // names inside fontScheme are ignored.
                                            switch (fonts.Name)
                                            {
                                                case "majorFont":
                                                    ReadThemeFonts(fonts, out latinFont, out eastAsiaFont);
                                                    themeFonts.MajorLatin = latinFont;
                                                    themeFonts.MajorEastAsia = eastAsiaFont;
                                                    break;
                                                case "minorFont":
                                                    ReadThemeFonts(fonts, out latinFont, out eastAsiaFont);
                                                    themeFonts.MinorLatin = latinFont;
                                                    themeFonts.MinorEastAsia = eastAsiaFont;
                                                    break;
                                            }
                                        }
                                    }
                                    break;
                            }
                        }
                    }
                }
            });

            return new Theme { Colors = themeColors, Fonts = themeFonts };
        }

        private static void ReadThemeFonts(XElement fontCollection, out string latinFont, out string eastAsiaFont)
        {
            string typeface = null;
            eastAsiaFont = null;
            // Both outputs start as null. A collection without latin or ea children therefore
            // leaves the matching theme font null.
            latinFont = typeface;
            foreach (XElement item in fontCollection.Elements)
            {
                typeface = item.Name;
                switch (typeface)
                {
                    case "latin":
                        // If several latin or ea elements appear, the last one read wins.
                        latinFont = item["typeface"];
                        break;
                    case "ea":
                        eastAsiaFont = item["typeface"];
                        break;
                }
            }
        }

        #region Application Package Semantics

        /// <summary>
        /// Reads core.xml part, 2.1 Core Properties.
        /// </summary>
        private void ReadCoreXml()
        {
            // Core properties go through ReadStreamAndMarkAsSupported rather than ReadPart.
            // PreserveUnsupportedFiles later skips any part recorded as supported in the context's
            // SupportedParts.
            ReadStreamAndMarkAsSupported("/docProps/core.xml", delegate(Stream stream)
            {
                XElement.Root(stream, delegate(XElement coreElement)
                {
                    // A root other than coreProperties aborts the load.
                    if (coreElement.Name != "coreProperties")
                        throw new InvalidOperationException(Messages.InvalidXmlElement("coreProperties", coreElement.Name));

                    ReadCoreBuiltInDocumentProperties(coreElement, Document.DocumentProperties.BuiltIn);
                });
            });
        }

        /// <summary>
        /// Reads built-in document properties from the core.xml part.
        /// </summary>
        private void ReadCoreBuiltInDocumentProperties(XElement coreElement, BuiltInDocumentPropertiesDictionary builtInDocumentPropertiesDictionary)
        {
            RalsaLin.Document.OpenXml.Preservation.DocumentPreservationData preservation = DocumentPreservationData;
            foreach (XElement element in coreElement.Elements)
            {
                // Elements that map to a built-in property are stored by that property. Elements
                // that do not map are handed to preservation.
                BuiltInDocumentProperty? builtInDocumentProperty = OpenXmlConvert.FromCoreBuiltInDocumentProperty(element.Name);
                if (builtInDocumentProperty.HasValue)
                {
                    string content = element.Content;
                    // An empty recognised element neither overwrites the property nor gets
                    // preserved, because the continue skips the preservation step. A repeated
                    // element overwrites the earlier value.
                    if (!string.IsNullOrEmpty(content))
                    {
                        builtInDocumentPropertiesDictionary[builtInDocumentProperty.Value] = content;
                    }
                    continue;
                }

                // Unrecognised core elements are kept as raw XML only when preservation is on;
                // otherwise they are dropped.
                if (preservation != null)
                {
                    preservation.AddCoreBuiltInDocumentProperties(element.Xml);
                }
            }
        }

        /// <summary>
        /// Reads app.xml part, 2.2 Extended Properties.
        /// </summary>
        private void ReadAppXml()
        {
            ReadStreamAndMarkAsSupported("/docProps/app.xml", delegate(Stream stream)
            {
                XElement.Root(stream, delegate(XElement propElement)
                {
                    // Extended properties use the same root name, Properties, as custom
                    // properties, and a different root aborts the load.
                    if (propElement.Name != "Properties")
                        throw new InvalidOperationException(Messages.InvalidXmlElement("Properties", propElement.Name));

                    ReadAppBuiltInDocumentProperties(propElement, Document.DocumentProperties.BuiltIn);
                });
            });
        }

        /// <summary>
        /// Reads built-in document properties from the app.xml part.
        /// </summary>
        private void ReadAppBuiltInDocumentProperties(XElement propElement, BuiltInDocumentPropertiesDictionary builtInDocumentPropertiesDictionary)
        {
            RalsaLin.Document.OpenXml.Preservation.DocumentPreservationData preservation = DocumentPreservationData;
            foreach (XElement element in propElement.Elements)
            {
                // This follows the same pattern as the core properties: mapped elements set a
                // built-in property when non-empty, and the rest are preserved when possible.
                BuiltInDocumentProperty? builtInDocumentProperty = OpenXmlConvert.FromAppBuiltInDocumentProperty(element.Name);
                if (builtInDocumentProperty.HasValue)
                {
                    string content = element.Content;
                    if (!string.IsNullOrEmpty(content))
                    {
                        builtInDocumentPropertiesDictionary[builtInDocumentProperty.Value] = content;
                    }
                    continue;
                }

                if (preservation != null)
                {
                    preservation.AddAppBuiltInDocumentProperties(element.Xml);
                }
            }
        }

        /// <summary>
        /// Reads custom.xml part, 2.3 Custom File Properties.
        /// </summary>
        private void ReadCustomXml()
        {
            ReadStreamAndMarkAsSupported("/docProps/custom.xml", delegate(Stream stream)
            {
                XElement.Root(stream, delegate(XElement propElement)
                {
                    if (propElement.Name != "Properties")
                        throw new InvalidOperationException(Messages.InvalidXmlElement("Properties", propElement.Name));

                    ReadCustomDocumentProperties(propElement, Document.DocumentProperties.Custom);
                });
            });
        }

        /// <summary>
        /// Reads custom properties from custom.xml document.
        /// </summary>
        private void ReadCustomDocumentProperties(XElement propElement, CustomDocumentPropertiesDictionary customDocumentsProperties)
        {
            foreach (XElement element in propElement.Elements)
            {
                string name = element["name"];
                string linkTarget = element["linkTarget"];
                // A link target is recorded under the property name independently of whether any
                // value child converts.
                if (!string.IsNullOrEmpty(linkTarget))
                    customDocumentsProperties.LinkedSources[name] = linkTarget;

                foreach (XElement child in element.Elements)
                {
                    // Only the first child whose element type and content FromCustomProperty can
                    // turn into a value is added. Children it returns null for are skipped.
                    object value = OpenXmlConvert.FromCustomProperty(child.Name, child.Content);
                    if (value != null)
                    {
                        customDocumentsProperties.Add(name, value);
                        break;
                    }
                }
            }
        }

        #endregion

        /// <summary>
        /// Read settings.xml part.
        /// </summary>
        private void ReadSettings()
        {
            // Settings relationships are loaded before the settings XML so that attachedTemplate
            // can resolve its relationship id while elements are read.
            var rels = ReadSettingsRelationships();
            // The preservation data and document are captured once, outside the delegate, and used
            // for every settings element.
            var preservation = DocumentPreservationData;
            var document = Document;
            ReadStreamAndMarkAsSupported("/word/settings.xml", delegate(Stream stream)
            {
                XElement.Root(stream, delegate(XElement settingsElement)
                {
                    // A root other than settings aborts the load.
                    if (settingsElement.Name != "settings")
                        throw new InvalidOperationException(Messages.InvalidXmlElement("settings", settingsElement.Name));

                    foreach (XElement item in settingsElement.Elements)
                    {
                        switch (item.Name)
                        {
                            case "writeProtection":
                                ReadWriteProtection(item, document.WriteProtection);
                                break;
                            case "view":
                                document.ViewOptions.ViewType = RalsaLin.Document.OpenXml.OpenXmlConvert.FromViewType(item["val"]);
                                break;
                            case "zoom":
                                {
                                    // The converted percentage is scaled by 100 and truncated to
                                    // an integer. A converted value of 1.2 gives 120 and is
                                    // applied, while 6 gives 600 and is ignored, leaving the
                                    // current zoom in place. Only values from 10 to 500 are
                                    // accepted.
                                    int val = (int)(RalsaLin.Document.OpenXml.OpenXmlConvert.FromPercent(item["percent"], 100) * 100);
                                    if (val < 10 || val > 500)
                                        break;

                                    document.ViewOptions.Zoom = val;
                                }
                                break;
                            case "mirrorMargins":
                                document.Settings.MirrorPageMargins = item.AttributeAsBoolean("val", true);
                                break;
                            case "alignBordersAndEdges":
                                document.Settings.AlignParagraphAndTableBordersWithPageBorder = item.AttributeAsBoolean("val", true);
                                break;
                            case "bordersDoNotSurroundHeader":
                                document.Settings.PageBorderExcludesHeader = item.AttributeAsBoolean("val", true);
                                break;
                            case "bordersDoNotSurroundFooter":
                                document.Settings.PageBorderExcludesFooter = item.AttributeAsBoolean("val", true);
                                break;
                            case "gutterAtTop":
                                document.Settings.GutterAtTop = item.AttributeAsBoolean("val", true);
                                break;
                            case "attachedTemplate":
                                {
                                    string relID = item["id"];
                                    // The template's target is copied from the relationship, and
                                    // the relationship is removed so it is not preserved again at
                                    // the end.
                                    document.Settings.AttachedTemplate = rels[relID].Target;
                                    rels.Remove(relID);
                                }
                                break;
                            case "linkStyles":
                                document.Settings.UpdateStylesOnOpen = item.AttributeAsBoolean("val", true);
                                break;
                            case "trackRevisions":
                                document.Settings.TrackRevisions = item.AttributeAsBoolean("val", true);
                                break;
                            case "documentProtection":
                                document.Protection = ReadDocumentProtection(item);
                                break;
                            case "defaultTabStop":
                                document.Settings.DefaultTabStop = OpenXmlConvert.ToPoints(item["val"], LengthUnit.Twip);
                                break;
                            case "evenAndOddHeaders":
                                // This flag goes on the read context rather than on the document.
                                readContext.EvenAndOddHeaders = item.AttributeAsBoolean("val", true);
                                break;
                            case "bookFoldRevPrinting":
                                document.Settings.BookFoldPrintingReverse = item.AttributeAsBoolean("val", true);
                                break;
                            case "bookFoldPrinting":
                                document.Settings.BookFoldPrinting = item.AttributeAsBoolean("val", true);
                                break;
                            case "bookFoldPrintingSheets":
                                document.Settings.BookFoldPrintingSheets = item.AttributeAsInt("val", 0);
                                break;
                            case "doNotShadeFormData":
                                // The stored setting is the inverse of the element:
                                // doNotShadeFormData read as true turns form field shading off.
                                document.Settings.FormFieldShading = !item.AttributeAsBoolean("val", true);
                                break;
                            case "printTwoOnOne":
                                document.Settings.TwoPagesOnOne = item.AttributeAsBoolean("val", true);
                                break;
                            case "compat":
                                ReadCompatibilitySettings(item);
                                break;
                            case "docVars":
                                ReadDocumentVariables(item);
                                break;
                            case "footnotePr":
                                // The final argument marks footnotes, so that footnote locations
                                // at section or document end are coerced in CoerceNoteLocation.
                                ReadNoteProperties(item, document.Settings.Footnote, true);
                                break;
                            case "endnotePr":
                                ReadNoteProperties(item, document.Settings.Endnote, false);
                                break;
                            case "autoHyphenation":
                                // Only the element's presence counts here; its val attribute is
                                // not consulted.
                                document.HyphenationOptions.AutoHyphenation = true;
                                break;
                            case "consecutiveHyphenLimit":
                                document.HyphenationOptions.consecutiveHyphensLimit = item.AttributeAsInt("val", 0);
                                break;
                            case "hyphenationZone":
                                document.HyphenationOptions.hyphenationZone = OpenXmlConvert.ToPoints(item["val"], LengthUnit.Twip);
                                break;
                            case "doNotHyphenateCaps":
                                // As with autoHyphenation, the presence of the element alone sets
                                // the option.
                                document.HyphenationOptions.HyphenateCaps = false;
                                break;
                            // These two elements are neither applied nor preserved.
                            case "displayBackgroundShape":
                                break;
                            case "txVer":
                                break;
                            default:
                                // Every other settings element is kept verbatim when preservation
                                // is on, and dropped otherwise.
                                if (preservation != null)
                                {
                                    preservation.AddSettingsPart(item.Xml);
                                }
                                break;
                        }
                    }
                });
            });

            // Preserve settings' relationships.
            if (preservation != null)
            {
                // Relationships not consumed while reading settings, which is every one except the
                // attached template, are preserved under their ids.
                foreach (var keyRel in rels)
                {
                    preservation.AddSettingsRelationship(keyRel.Key, keyRel.Value);
                }
            }
        }

        /// <summary>
        /// Reads the content of the specified compat element.
        /// </summary>
        private void ReadCompatibilitySettings(XElement compat)
        {
            var preservation = DocumentPreservationData;
            // Each compat child is captured as raw XML and reparsed on its own, so the exact
            // original text can be preserved when the element is not applied.
            foreach (XElement item in compat.Elements)
            {
                // Keep a copy of its definition before parse to preserve future unknown updated items into this compatibity definitions
                string settingXml = item.Xml;
                XElement.Root(settingXml, delegate(XElement settingElement)
                {
                    // Flag to keep track when preserve compatibility settings about the specified item can be processed as supported item or need to be preserved to keep safe the document in a next iteration
                    bool isPreservationPart = false;
                    switch (settingElement.Name)
                    {
                        case "doNotExpandShiftReturn":
                            this.Document.Settings.DoNotExpandShiftReturn = settingElement.AttributeAsBoolean("val", true);
                            // The flag marks the element as applied, which keeps it out of the
                            // preserved compat XML.
                            isPreservationPart = true;
                            break;

                        case "compatSetting":
                            int value;
                            // A compatSetting is applied only when its name and uri both match and
                            // val parses as an invariant-culture integer. Any compatSetting
                            // failing one of these checks is preserved instead.
                            if (settingElement["name"] == "compatibilityMode" && settingElement["uri"] == "http://schemas.microsoft.com/office/word" && int.TryParse(settingElement["val"], NumberStyles.Integer, NumberFormatInfo.InvariantInfo, out value))
                            {
                                this.Document.Settings.CompatibilityMode = value;
                                isPreservationPart = true;
                            }
                            break;
                        default:
                            break;
                    }

                    // Elements that were not applied are appended to preserved compat settings
                    // when preservation is on.
                    if (!isPreservationPart && preservation != null)
                    {
                        preservation.AddCompat(settingXml);
                    }
                });
            }
        }

        /// <summary>
        /// Reads the contents of the specified docVars element.
        /// </summary>
        private void ReadDocumentVariables(XElement docVars)
        {
            VariablesDictionary variables = this.Document.Variables;
            // Each docVars child sets a variable by its name attribute, and a repeated name
            // overwrites the earlier value.
            foreach (XElement item in docVars.Elements)
                variables[item["name"]] = item["val"];
        }

        /// <summary>
        /// Reads document part settings relationships.
        /// </summary>
        private IDictionary<string, Relationship> ReadSettingsRelationships()
        {
            var rels = new Dictionary<string, Relationship>();
            // ReadRels fills the dictionary with the settings part's relationships, keyed by
            // relationship id.
            readContext.ReadRels("/word/settings.xml", rels);
            return rels;
        }

        private static void ReadWriteProtection(XElement item, WriteProtection writeProtection)
        {
            // The recommendation flag is read first, so it is set even when no hash is present.
            writeProtection.ReadOnlyRecommended = item.AttributeAsBoolean("recommended", false);
            writeProtection.PasswordHash = item["hash"];
            // Without a hash no verifier data is gathered and the protection's Tag is left as it
            // was.
            if (string.IsNullOrEmpty(writeProtection.PasswordHash))
                return;

            var verifier = new Dictionary<string, string>();
            // Only the listed attributes are collected, and empty ones are left out. The resulting
            // dictionary becomes the protection's Tag.
            foreach (string name in new string[] { "algIdExt", "algIdExtSource", "cryptAlgorithmClass", "cryptAlgorithmSid", "cryptAlgorithmType", "cryptProvider", "cryptProviderType", "cryptProviderTypeExt", "cryptProviderTypeExtSource", "cryptSpinCount", "salt" })
            {
                string val = item[name];
                if (!string.IsNullOrEmpty(val))
                    verifier.Add(name, val);
            }

            writeProtection.Tag = verifier;
        }

        /// <summary>
        /// Reads the contents of the specified documentProtection element.
        /// </summary>
        private static DocumentProtection ReadDocumentProtection(XElement documentProtection)
        {
            var result = new DocumentProtection();
            result.LimitFormatting = documentProtection.AttributeAsBoolean("formatting", false);
            // The enforcement flag uses a fallback of true here while formatting uses false, so
            // each follows its own default when absent.
            result.EnforceEditingRestriction = documentProtection.AttributeAsBoolean("enforcement", true);
            result.EditingRestriction = OpenXmlConvert.ToEditingRestrictionType(documentProtection["edit"]);
            result.PasswordData = ReadDocumentProtectionPassword(documentProtection);
            return result;
        }

        /// <summary>
        /// Reads the contents of the specified documentProtection element.
        /// </summary>
        private static DocumentProtection.Password ReadDocumentProtectionPassword(XElement documentProtection)
        {
            // The password object is created lazily, so an element with none of the listed
            // attributes yields a null PasswordData.
            DocumentProtection.Password result = null;
            foreach (KeyValuePair<string, string> attr in documentProtection.Attributes)
            {
                // A "w:" prefix is stripped before matching, so "w:salt" and "salt" land in the
                // same slot.
                string name = attr.Key.StartsWith("w:", StringComparison.Ordinal) ? attr.Key.Substring(2) : attr.Key;
                switch (name)
                {
                    case "algIdExt":
                    case "algIdExtSource":
                    case "cryptAlgorithmClass":
                    case "cryptAlgorithmSid":
                    case "cryptAlgorithmType":
                    case "cryptProvider":
                    case "cryptProviderType":
                    case "cryptProviderTypeExt":
                    case "cryptProviderTypeExtSource":
                    case "cryptSpinCount":
                    case "salt":
                    case "hash":
                        if (result == null)
                        {
                            result = new DocumentProtection.Password();
                        }
                        result[name] = attr.Value;
                        break;
                }
            }
            return result;
        }

        internal static void ValidateLicense(DocumentModel documentModel)
        {
            // The check applies only when ComponentInfo.IsFree is true, and then it compares the
            // document's two hash factors. When both comparisons hold it throws a plain Exception
            // with a fixed short message.
            if (ComponentInfo.IsFree.Value && documentModel.HashFactorA - documentModel.HashFactorB + 20 != 170 && documentModel.HashFactorB <= documentModel.HashFactorA * 3 * 22)
            {
                throw new Exception("Lcnc");
            }
        }

        /// <summary>
        /// Reads the document content.
        /// </summary>
        private void ReadDocumentXml()
        {
            // The main part is found through the transitional officeDocument relationship first,
            // and through the strict document relationship if that lookup returns null.
            string documentPartName = PackageReader.GetPartName("http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument")
                ?? PackageReader.GetPartName(DocumentStrictPartTypes.Document.SourceRelationship);

            // Relative part names are prefixed with a slash so they match the rooted names used
            // elsewhere in the package.
            if (!Path.IsPathRooted(documentPartName))
                documentPartName = '/' + documentPartName;

            // Only the file name, not the full part path, is passed to the body reader.
            var documentName = Path.GetFileName(documentPartName);
            ReadStreamAndMarkAsSupported(documentPartName, delegate(Stream stream)
            {
                XElement.Root(stream, delegate(XElement documentElement)
                {
                    // A root other than document aborts the load.
                    if (documentElement.Name != "document")
                        throw new InvalidOperationException(Messages.InvalidXmlElement("document", documentElement.Name));

                    var backgroundColor = Color.Empty;
                    foreach (XElement element in documentElement.Elements)
                    {
                        switch (element.Name)
                        {
                            case "background":
                                // The background colour is only remembered here. It is applied
                                // after the loop, once the body has created the sections.
                                backgroundColor = RalsaLin.Document.OpenXml.OpenXmlConvert.ToColor(element["color"], false);
                                var preservation = DocumentPreservationData;
                                if (preservation != null)
                                {
                                    foreach (var item in element.Elements)
                                    {
                                        // All background child elements are concatenated as raw
                                        // XML into one preserved string.
                                        preservation.PreservedBackground += item.Xml;
                                    }
                                }
                                break;
                            case "body":
                                // The paragraph counter computed in Read is handed to the body
                                // reader here.
                                var reader = new DocumentReaderStrategy(readContext, paragraphCounter);
                                reader.Read(element, documentName);
                                // When the body yielded no paragraph or table but contained an
                                // alternative chunk, that chunk's default formats, view options
                                // and write protection replace the document's own.
                                if (!reader.FoundParagraphOrTable && reader.FirstAltChunkFormat != null)
                                {
                                    Document.DefaultCharacterFormat = reader.FirstAltChunkFormat.DefaultCharacterFormat;
                                    Document.DefaultParagraphFormat = reader.FirstAltChunkFormat.DefaultParagraphFormat;
                                    Document.ViewOptions = reader.FirstAltChunkFormat.ViewOptions;
                                    Document.WriteProtection = reader.FirstAltChunkFormat.WriteProtection;
                                }
                                break;
                        }
                    }
                    // An empty colour means no background element was found or it did not convert,
                    // and the sections are then left alone.
                    if (!backgroundColor.IsEmpty)
                    {
                        var document = Document;
                        // A section is created when the body produced none, so the page colour
                        // always has somewhere to go.
                        if (document.Sections.Count == 0)
                            document.Sections.Add(new Section(document));
                        // Only the first section receives the background colour.
                        document.Sections[0].PageSetup.PageColor = backgroundColor;
                    }
                });
            });
        }

        /// <summary>
        /// Removes bookmarks which don't have start and end.
        /// </summary>
        private void RemoveUncompleteBookmarks()
        {
            DocumentModel document = this.Document;
            var uncompletedBookmarks = new List<Bookmark>();
            // Incomplete bookmarks are gathered first and removed in a second loop, so the
            // collection is not changed while it is being enumerated.
            foreach (Bookmark bookmark in document.Bookmarks)
            {
                // A bookmark missing either end is dropped, including one whose start was found
                // while its end never appeared.
                if (bookmark.Start == null || bookmark.End == null)
                    uncompletedBookmarks.Add(bookmark);
            }
            foreach (Bookmark bookmark in uncompletedBookmarks)
            {
                document.Bookmarks.Remove(bookmark);
            }
        }

        /// <summary>
        /// Reads stream and marks the specified path as supported.
        /// </summary>
        private bool ReadStreamAndMarkAsSupported(string path, Action<Stream> reader)
        {
            return readContext.ReadStreamAndMarkAsSupported(path, reader);
        }

        /// <summary>
        /// Reads footnotes and enevelopes.
        /// </summary>
        private Dictionary<int, Note> ReadNotes(NoteType noteType)
        {
            string path;
            string elementName;
            Dictionary<int, Tuple<Note, bool>> hiddenNotes;
            // Each note type selects its part path, element name and the hidden-note ids
            // registered from the settings. Settings are read before notes in Read, so these ids
            // are already known here.
            switch (noteType)
            {
                case NoteType.Footnote:
                    path = "/word/footnotes.xml";
                    elementName = "footnote";
                    hiddenNotes = Document.Settings.Footnote.HiddenNotes;
                    break;
                case NoteType.Endnote:
                    path = "/word/endnotes.xml";
                    elementName = "endnote";
                    hiddenNotes = Document.Settings.Endnote.HiddenNotes;
                    break;
                default:
                    throw new ArgumentException("Invalid note type.", "noteType");
            }

            Dictionary<int, Note> result = null;
            ReadStreamAndMarkAsSupported(path, delegate(Stream stream)
            {
                XElement.Root(stream, delegate(XElement notesElement)
                {
                    string noteTypePlural = elementName + "s";
                    // The root must be the plural of the note element name, for example footnotes.
                    if (notesElement.Name != noteTypePlural)
                        throw new InvalidOperationException(Messages.InvalidXmlElement(noteTypePlural, notesElement.Name));

                    result = new Dictionary<int, Note>();
                    // One strategy reads every note of the part, and ReadEnd is called once after
                    // the last note.
                    var strategy = new NoteReaderStrategy(readContext, noteType, noteTypePlural + ".xml");
                    foreach (XElement item in notesElement.Elements)
                    {
                        if (item.Name == elementName)
                        {
                            int noteId = item.GetAttribute<int>("id").Value;
                            Note note = strategy.ReadNote(item);
                            // Notes whose id was listed in footnotePr or endnotePr are stored in
                            // the hidden map with a false flag instead of the returned dictionary.
                            if (hiddenNotes != null && hiddenNotes.ContainsKey(noteId))
                            {
                                hiddenNotes[noteId] = Tuple.Create(note, false);
                                continue;
                            }

                            result.Add(noteId, note);
                        }
                    }
                    strategy.ReadEnd();
                });
            });
            // The result is null both when the part is absent and when every note in it was
            // hidden.
            return (result == null || result.Count <= 0) ? null : result;
        }

        /// <summary>
        /// Reads contents of glossary document and document parts.
        /// </summary>
        private void ReadGlossary()
        {
            // The glossary is assigned to the document only when this part exists; otherwise
            // GlossaryDocument keeps its earlier value.
            readContext.ReadPart("/word/glossary/document.xml", delegate(Stream stream)
            {
                XElement.Root(stream, delegate(XElement glossaryDocumentElement)
                {
                    var glossaryDocument = new GlossaryDocument();
                    glossaryDocument.PreservedOpenXmlFragment
                        = new RalsaLin.OpenXml.PreservedOpenXmlFragment();
                    foreach (XElement child in glossaryDocumentElement.Elements)
                    {
                        // Children of docParts become glossary entries. Every other child is kept
                        // verbatim under its element name, and a later child with the same name
                        // replaces the earlier one.
                        if (child.Name == "docParts")
                        {
                            foreach (XElement docPart in child.Elements)
                            {
                                ReadDocPart(docPart, glossaryDocument);
                            }
                            continue;
                        }
                        glossaryDocument.PreservedOpenXmlFragment[child.Name] = child.Xml;
                    }
                    readContext.Document.GlossaryDocument = glossaryDocument;
                });
            }, false);
        }

        /// <summary>
        /// Reads a docPart element in glossary document.
        /// </summary>
        private void ReadDocPart(XElement docPart, GlossaryDocument glossaryDocument)
        {
            var glossaryEntry = new GlossaryEntry();
            // Both raw XML strings are stored before being reparsed, so the entry keeps the full
            // original markup alongside the extracted name, text and run properties.
            foreach (XElement child in docPart.Elements)
            {
                switch (child.Name)
                {
                    case "docPartPr":
                        glossaryEntry.RawDocPartPr = child.Xml;
                        ReadGlossaryEntryProperties(glossaryEntry.RawDocPartPr, glossaryEntry);
                        break;
                    case "docPartBody":
                        glossaryEntry.RawDocPartBody = child.Xml;
                        ReadGlossaryEntryBody(glossaryEntry.RawDocPartBody, glossaryEntry);
                        break;
                    default:
                        break;
                }
            }

            // Each docPart adds an entry even when neither properties nor body were found.
            glossaryDocument.Entries.Add(glossaryEntry);
        }

        private void ReadGlossaryEntryProperties(string glossaryEntryRawDocPartPr, GlossaryEntry glossaryEntry)
        {
            XElement.Root(glossaryEntryRawDocPartPr, delegate(XElement docPartPr)
            {
                foreach (XElement child in docPartPr.Elements)
                {
                    // If several name elements appear, the last one sets the entry name.
                    if (child.Name == "name")
                        glossaryEntry.Name = child["val"];
                }
            });
        }

        private void ReadGlossaryEntryBody(string glossaryEntryRawDocPartBody, GlossaryEntry glossaryEntry)
        {
            XElement.Root(glossaryEntryRawDocPartBody, delegate(XElement docPartBody)
            {
                // Only the first p element of the body is examined, and within it only the first
                // r. Later paragraphs and runs are ignored.
                foreach (XElement pElement in docPartBody.Elements)
                {
                    if (pElement.Name != "p")
                        continue;

                    foreach (XElement rElement in pElement.Elements)
                    {
                        if (rElement.Name != "r")
                            continue;

                        foreach (XElement child in rElement.Elements)
                        {
                            switch (child.Name)
                            {
                                case "rPr":
                                    glossaryEntry.RawRunProperties = child.Xml;
                                    break;
                                case "t":
                                    // Within that run the last t and rPr seen win.
                                    glossaryEntry.Text = child.Content;
                                    break;
                            }
                        }
                        // This break ends the run loop after the first r element.
                        break;
                    }
                    // This break ends the paragraph loop after the first p, even if that paragraph
                    // held no run.
                    break;
                }
            });
        }

        /// <summary>
        /// Reads /word/comments.xml and /word/commentsExtended.xml.
        /// </summary>
        private void ReadComments()
        {
            // The dictionary links paragraph ids to their comments. comments.xml must be read
            // first so that the extended part can find the comments by paragraph id.
            var paragraphIdDictionary = new Dictionary<int, Comment>();
            ReadCommentsXml(paragraphIdDictionary);
            ReadCommentsExtended(paragraphIdDictionary);
        }

        /// <summary>
        /// Reads /word/comments.xml.
        /// </summary>
        private void ReadCommentsXml(IDictionary<int, Comment> paragraphIdDictionary)
        {
            readContext.ReadPart("/word/comments.xml", delegate(Stream stream)
            {
                XElement.Root(stream, delegate(XElement commentsElement)
                {
                    // The strategy's source name is passed as the bare file name of the part.
                    var strategy = new CommentReaderStrategy(readContext, "comments.xml");
                    foreach (XElement commentElement in commentsElement.Elements)
                    {
                        Comment comment = strategy.ReadComment(commentElement);
                        // Every paragraph of a comment is registered, so an extended entry can
                        // refer to any of them. A repeated paragraph id points to the comment read
                        // last.
                        foreach (Block block in comment.Blocks)
                        {
                            Paragraph paragraph = block as Paragraph;
                            if (paragraph == null)
                                continue;

                            paragraphIdDictionary[paragraph.Id] = comment;
                        }
                        // Comments are added to the document in their order in the part.
                        Document.Comments.Add(comment);
                    }
                    // As for the notes, the part's unread relationships are kept once every
                    // comment is read.
                    strategy.ReadEnd();
                });
            }, true);
        }

        /// <summary>
        /// Reads /word/commentsExtended.xml.
        /// </summary>
        private void ReadCommentsExtended(IDictionary<int, Comment> paragraphIdDictionary)
        {
            readContext.ReadPart("/word/commentsExtended.xml", delegate(Stream stream)
            {
                XElement.Root(stream, delegate(XElement commentsEx)
                {
                    foreach (XElement commentExElement in commentsEx.Elements)
                    {
                        // Paragraph ids are hexadecimal: "1A2B" parses to 6699. With HexNumber an
                        // eight-digit value above 7FFFFFFF parses as a negative int.
                        int paraId = int.Parse(commentExElement["paraId"], NumberStyles.HexNumber, CultureInfo.InvariantCulture);
                        Comment comment;
                        if (paragraphIdDictionary.TryGetValue(paraId, out comment) && comment != null)
                        {
                            // The done attribute falls back to false, so an entry without it marks
                            // the comment unresolved.
                            comment.Resolved = commentExElement.AttributeAsBoolean("done", false);
                            if (commentExElement["paraIdParent"] != null)
                            {
                                // The parent id is parsed the same way and resolved through the
                                // same dictionary to the comment being replied to.
                                comment.ReplyTo = paragraphIdDictionary[int.Parse(commentExElement["paraIdParent"], NumberStyles.HexNumber, CultureInfo.InvariantCulture)];
                            }
                        }
                    }
                });
            }, true);
        }

        private void ReadVbaProject()
        {
            // The VBA part is looked up at its common path, and a package without it is skipped.
            string vbaProjectPartUri = DocumentStrictPartTypes.VbaProject.GetCommonPath();
            if (!PackageReader.Parts.ContainsKey(vbaProjectPartUri))
            {
                return;
            }
            // The stream is read straight from the package reader and passed with the document to
            // VbaProjectReader.
            PackageReader.ReadPart(vbaProjectPartUri, (stream) => RalsaLin.Document.Vba.VbaProjectReader.Read(Document, stream));
        }

        /// <summary>
        /// Transforms PreservedCommentReferences to CommentStart and CommentEnd tags.
        /// </summary>
        private void RepairComments()
        {
            foreach (Comment comment in Document.Comments)
            {
                // commentRangeStart and commentRangeEnd are optional,
                // so the comment reference is used to place them.
                if (comment.PreservedCommentReference != null)
                {
                    // The reference's parent collection gives the position where range markers can
                    // be placed.
                    InlineCollection collection = comment.PreservedCommentReference.ParentCollection;
                    if (comment.Start == null && comment.End == null)
                    {
                        // When the body gave no range markers, a start and an end are inserted at
                        // the reference's index. For [run, ref, run] this gives [run, start, end,
                        // ref, run], and removing the reference leaves [run, start, end, run].
                        int index = collection.IndexOf(comment.PreservedCommentReference);
                        collection.Insert(index, new CommentStart(Document, comment));
                        collection.Insert(index + 1, new CommentEnd(Document, comment));
                    }

                    // The preserved reference is removed whether or not markers were inserted.
                    collection.Remove(comment.PreservedCommentReference);
                }
            }
        }

        /// <summary>
        /// Preserve all unsupported parts.
        /// </summary>
        private void PreserveUnsupportedParts()
        {
            RalsaLin.Document.OpenXml.Preservation.DocumentPreservationData documentPreservation = DocumentPreservationData;
            // Nothing is collected when preservation is off or the package is strict.
            if (documentPreservation == null)
                return;

            // The root relationships part is marked supported so it is not copied as an
            // unsupported part.
            if (!readContext.SupportedParts.ContainsKey("/_rels/.rels"))
                readContext.SupportedParts.Add("/_rels/.rels", true);

            // Freeze is called only after every part has been added.
            PreserveUnsupportedFiles(documentPreservation);

            // preserve all unsupported parts
            documentPreservation.Freeze();
        }

        /// <summary>
        /// Preserves unsupported files.
        /// </summary>
        private void PreserveUnsupportedFiles(RalsaLin.Document.OpenXml.Preservation.DocumentPreservationData documentPreservation)
        {
            foreach (var part in readContext.PackageReader.PartsInternal)
            {
                // Header, footer and VBA project parts are never preserved here, whatever their
                // supported state.
                switch (part.ContentType)
                {
                    case "application/vnd.openxmlformats-officedocument.wordprocessingml.header+xml":
                    case "application/vnd.openxmlformats-officedocument.wordprocessingml.footer+xml":
                    case "application/vnd.ms-office.vbaProject":
                        continue;
                }
                // Parts under customXml, the VBA data part and digital signature parts are skipped
                // as well.
                if (part.Name.Contains("/customXml/"))
                    continue;
                if (part.Name == "/word/vbaData.xml")
                    continue;
                if (IsDigitalSignaturePart(part))
                    continue;
                bool supported;
                // A part counts as handled only when SupportedParts holds it with a true value.
                if (readContext.SupportedParts.TryGetValue(part.Name, out supported) && supported)
                    continue;
                // Each remaining part is added through GetPreservedPart, which may also create
                // entries for parts it links to.
                documentPreservation.AddPreservedPart(GetPreservedPart(part), false);
            }

            if (preservedParts != null)
            {
                foreach (var entry in preservedParts)
                {
                    // Entries still without data, including relationship targets pulled in
                    // recursively, have their content copied from the package now.
                    if (entry.Value.Data == null)
                    {
                        readContext.ReadPart(entry.Key.Name, delegate(Stream stream)
                        {
                            entry.Value.Write(stream);
                        }, false);
                    }
                }
            }
        }

        /// <summary>
        /// Determines whether specified part is Digital Signature part.
        /// </summary>
        private bool IsDigitalSignaturePart(RalsaLin.Packaging.Part part)
        {
            // A part is treated as a signature part when its content type matches the signature,
            // certificate or signature-origin type.
            return part.ContentType == RalsaLin.Packaging.PackageInfo.DigitalSignature.ContentType
                 || part.ContentType == RalsaLin.Packaging.PackageInfo.DigitalSignatureCertificate.ContentType
                 || part.ContentType == RalsaLin.Packaging.PackageInfo.DigitalSignatureOrigin.ContentType;
        }

        /// <summary>
        /// Gets or creates preserved part.
        /// </summary>
        private RalsaLin.Packaging.Preservation.PreservedPart GetPreservedPart(RalsaLin.Packaging.Part part)
        {
            // The map is created on first use and keys entries by package part, so each part gets
            // exactly one preserved copy.
            if (preservedParts == null)
                preservedParts = new Dictionary<RalsaLin.Packaging.Part, RalsaLin.Packaging.Preservation.PreservedPart>();

            RalsaLin.Packaging.Preservation.PreservedPart result;

            if (!preservedParts.TryGetValue(part, out result))
            {
                // The entry is added before its relationships are followed. A relationship cycle
                // therefore finds the existing entry and ends the recursion.
                preservedParts.Add(part, result = new RalsaLin.Packaging.Preservation.PreservedPart(part.Name, part.ContentType, part.IsCompressed));
                if (part.HasRelationships)
                {
                    foreach (var rel in part.Relationships)
                    {
                        object target = null;
                        // External targets are kept as their target value, while internal targets
                        // are turned into preserved parts recursively.
                        if (rel.IsTargetModeExternal)
                        {
                            target = rel.Target;
                        }
                        else
                        {
                            // Internal relationships whose target part is missing are left out of
                            // the preserved part.
                            if (rel.TargetPart == null)
                            {
                                continue;
                            }

                            target = GetPreservedPart(rel.TargetPart);
                        }
                        var preservedRel = new RalsaLin.Packaging.Preservation.PreservedRelationship(rel.Id, rel.RelationshipType, target);
                        result.AddRelationship(preservedRel);
                    }
                }
            }

            return result;
        }

        /// <summary>
        /// Loads flat OPC stream.
        /// </summary>
        public static DocumentModel Load(Stream stream, string path, DocxLoadOptions options)
        {
            // A new reader per call keeps the context, counter and preserved-part map from being
            // shared between loads.
            return new OpenXmlReader().Read(stream, path, options);
        }

        /// <summary>
        /// Reads footnotePr and endnotePr elements.
        /// </summary>
        public static void ReadNoteProperties(XElement item, NoteSettings settings, bool isFootnote)
        {
            foreach (XElement child in item.Elements)
            {
                switch (child.Name)
                {
                    case "footnote":
                    case "endnote":
                        // Hidden note ids from the settings are registered with null values.
                        // ReadNotes later fills them with the notes read.
                        if (settings.HiddenNotes == null)
                        {
                            settings.HiddenNotes = new Dictionary<int, Tuple<Note, bool>>();
                        }
                        settings.HiddenNotes.Add(child.GetAttribute<int>("id").Value, null);
                        break;
                    case "numFmt":
                        settings.NumberStyle = NumberingPartReader.ConvertToNumberStyle(child["val"]);
                        break;
                    case "numRestart":
                        settings.Numbering = RalsaLin.Document.OpenXml.OpenXmlConvert.ToNoteNumbering(child["val"]);
                        break;
                    case "numStart":
                        // The start number is read as an integer from val.
                        settings.StartAt = child.AttributeAsInt("val");
                        break;
                    case "pos":
                        // The location is read for both note types, but only footnotes are
                        // coerced.
                        settings.Location = CoerceNoteLocation(RalsaLin.Document.OpenXml.OpenXmlConvert.ToNoteLocation(child["val"]), isFootnote);
                        break;
                    default:
                        break;
                }
            }
        }

        private static NoteLocation CoerceNoteLocation(NoteLocation value, bool isFootnote)
        {
            // Footnotes cannot sit at section or document end, so those values become BelowText,
            // while endnotes keep any location.
            if (isFootnote && (value == NoteLocation.SectionEnd || value == NoteLocation.DocumentEnd))
            {
                value = NoteLocation.BelowText;
            }
            return value;
        }
    }
}
