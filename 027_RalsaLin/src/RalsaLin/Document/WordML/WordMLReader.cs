/*
 * Loads a WordML XML document from a stream into a new DocumentModel. Read checks its arguments
 * and builds a WordMLReadContext with empty list and style definitions. It then streams the root
 * wordDocument element and passes each known child to a helper in document order: fonts, document
 * properties, lists, styles, settings, body and background. The body is read when its element is
 * reached, so it sees only the list and style definitions stored before it. The background color
 * is applied after all children, and a first section is created if the body produced none.
 */
using System;
using System.IO;
using System.Collections.Generic;

using RalsaLin.Document;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.OpenXml.Xml;
using RalsaLin.Document.WordML.Drawing;

namespace RalsaLin.Document.WordML
{
    internal sealed class WordMLReader
    {
        /// <summary>
        /// Created afresh in Read; every helper reaches the document through it.
        /// </summary>
        private WordMLReadContext readContext;
        /// <summary>
        /// Derived in Read from the document's hash factors and handed to the body reader.
        /// </summary>
        private int paragraphCounter;

        public static DocumentModel Load(Stream stream, string path, XmlLoadOptions options)
        {
            // One reader per load, so the context and counter are never shared between calls.
            WordMLReader reader = new WordMLReader();
            return reader.Read(stream, path, options);

        }

        private DocumentModel Document
        {
            get
            {
                return readContext.Document;
            }
        }

        private DocumentModel Read(Stream stream, string path, XmlLoadOptions options)
        {
            // Both arguments are checked before any state is created.
            if (stream == null)
            {
                throw new ArgumentNullException("stream");
            }
            if (options == null)
            {
                throw new ArgumentNullException("options");
            }
            readContext = new WordMLReadContext(options);

            // Computed as HashFactorA minus HashFactorB minus 130. A negative result becomes
            // int.MaxValue, so a difference of 100 gives -30 and then int.MaxValue.
            paragraphCounter = (Document.HashFactorA - Document.HashFactorB) - 110 - 20;
            if (paragraphCounter < 0)
            {
                paragraphCounter = int.MaxValue;
            }

            // These defaults give the body reader definitions even when the file has no lists or
            // styles element.
            readContext.ListDefinitions = new WordMLListDefinitionsIn(readContext.Document.Styles.NoNum);
            readContext.StyleDefinitions = new WordMLStyleDefinitionsIn();

            // The callback receives the root element; any name other than wordDocument aborts the
            // load.
            XElement.Root(stream, delegate(XElement wordDocument)
            {
                if (wordDocument.Name != "wordDocument")
                {
                    throw new InvalidOperationException(Messages.InvalidXmlElement("wordDocument", wordDocument.Name));
                }

                // Held until every child is read, because the body may create the sections the
                // color is applied to.
                Color backgroundColor = Color.Empty;

                foreach (XElement wordDocumentElement in wordDocument.Elements)
                {
                    switch (wordDocumentElement.Name)
                    {
                        case "fonts":
                            Document.alternativeFontNames = ReadAlternativeFontNames(wordDocumentElement);
                            break;
                        case "DocumentProperties":
                            ReadDocumentProperties(wordDocumentElement);
                            break;
                        case "lists":
                            // The lists reader builds its own definitions object, which replaces
                            // the empty default.
                            WordMLListDefinitionsIn listDefinitions = WordMLListsElementReader.Read(readContext, wordDocumentElement);
                            if (listDefinitions != null)
                            {   // assignment happens if lists existed
                                readContext.ListDefinitions = listDefinitions;
                            }
                            break;
                        case "styles":
                            readContext.StyleDefinitions = WordMLStyleElementReader.Read(readContext, wordDocumentElement);
                            break;
                        case "docPr":
                            ReadSettings(wordDocumentElement);
                            break;
                        case "body":
                            // The body is read with whatever list and style definitions are stored
                            // at this point.
                            new WordMLDocumentReaderStrategy(readContext, paragraphCounter).Read(wordDocumentElement);
                            break;
                        case "bgPict":
                            backgroundColor = ReadBackgroundColor(wordDocumentElement);
                            break;
                    }
                }

                // Color.Empty, from a missing bgPict or background element, leaves the page color
                // untouched.
                if (!backgroundColor.IsEmpty)
                {
                    DocumentModel docModel = Document;
                    // A document whose body produced no section gets one, so the color has a page
                    // setup to go on.
                    if (docModel.Sections.Count == 0)
                    {
                        docModel.Sections.Add(new Section(docModel));
                    }

                    docModel.Sections[0].PageSetup.PageColor = backgroundColor;
                }
            });
            return Document;
        }

        private void ReadDocumentProperties(XElement propertiesElement)
        {
            if (propertiesElement.Name != "DocumentProperties")
            {
                throw new InvalidOperationException(Messages.InvalidXmlElement("DocumentProperties", propertiesElement.Name));
            }

            foreach (XElement propertyElement in propertiesElement.Elements)
            {
                // Element names that do not map to a built-in property give null and are skipped.
                // Empty contents are skipped too, leaving the property as it was.
                BuiltInDocumentProperty? propertyId = WordMLConvert.FromDocumentProperty(propertyElement.Name);
                if (propertyId != null)
                {
                    string propertyValue = propertyElement.Content;

                    if (!string.IsNullOrEmpty(propertyValue))
                    {
                        Document.DocumentProperties.BuiltIn[propertyId.Value] = propertyValue;
                    }
                }
            }
        }

        public void ReadSettings(XElement settingsElement)
        {
            if (settingsElement.Name != "docPr")
            {
                throw new InvalidOperationException(Messages.InvalidXmlElement("docPr", settingsElement.Name));
            }

            foreach (XElement settingItem in settingsElement.Elements)
            {
                switch (settingItem.Name)
                {
                    case "view":
                        Document.ViewOptions.ViewType = WordMLConvert.FromViewType(settingItem["val"]);
                        break;
                    case "zoom":
                        {
                            int zoom = (int)(WordMLConvert.FromPercent(settingItem["percent"], 100) * 100);
                            // Zoom values outside 10 to 500 are ignored, leaving the current zoom
                            // unchanged.
                            if (zoom < 10 || zoom > 500)
                            {
                                break;
                            }
                            Document.ViewOptions.Zoom = zoom;
                        }
                        break;
                    case "mirrorMargins":
                        Document.Settings.MirrorPageMargins = settingItem.AttributeAsBoolean("val", true);
                        break;
                    case "alignBordersAndEdges":
                        Document.Settings.AlignParagraphAndTableBordersWithPageBorder = settingItem.AttributeAsBoolean("val", true);
                        break;
                    case "bordersDontSurroundHeader":
                        Document.Settings.PageBorderExcludesHeader = settingItem.AttributeAsBoolean("val", true);
                        break;
                    case "bordersDontSurroundFooter":
                        Document.Settings.PageBorderExcludesFooter = settingItem.AttributeAsBoolean("val", true);
                        break;
                    case "gutterAtTop":
                        Document.Settings.GutterAtTop = settingItem.AttributeAsBoolean("val", true);
                        break;
                    case "attachedTemplate":
                        Document.Settings.AttachedTemplate = settingItem["val"];
                        break;
                    case "linkStyles":
                        Document.Settings.UpdateStylesOnOpen = settingItem.AttributeAsBoolean("val", true);
                        break;
                    case "trackRevisions":
                        Document.Settings.TrackRevisions = settingItem.AttributeAsBoolean("val", true);
                        break;
                    case "documentProtection":
                        Document.Protection = ReadDocumentProtection(settingItem);
                        break;
                    case "defaultTabStop":
                        // defaultTabStop and hyphenationZone are given in twips and converted to
                        // points.
                        Document.Settings.DefaultTabStop = WordMLConvert.ToPoints(settingItem["val"], LengthUnit.Twip);
                        break;
                    case "evenAndOddHeaders":
                        // Stored on the shared read context rather than on the document, so other
                        // readers of this load can consult it.
                        readContext.EvenAndOddHeaders = settingItem.AttributeAsBoolean("val", true);
                        break;
                    case "bookFoldRevPrinting":
                        Document.Settings.BookFoldPrintingReverse = settingItem.AttributeAsBoolean("val", true);
                        break;
                    case "bookFoldPrinting":
                        Document.Settings.BookFoldPrinting = settingItem.AttributeAsBoolean("val", true);
                        break;
                    case "bookFoldPrintingSheets":
                        Document.Settings.BookFoldPrintingSheets = settingItem.AttributeAsInt("val", 0);
                        break;
                    case "doNotShadeFormData":
                        // The element states the negative, so its value is inverted:
                        // doNotShadeFormData on means FormFieldShading off.
                        Document.Settings.FormFieldShading = !settingItem.AttributeAsBoolean("val", true);
                        break;
                    case "printTwoOnOne":
                        Document.Settings.TwoPagesOnOne = settingItem.AttributeAsBoolean("val", true);
                        break;
                    case "compat":
                        this.ReadCompatibilitySettings(settingItem);
                        break;
                    case "docVars":
                        ReadDocumentVariables(settingItem);
                        break;
                    case "autoHyphenation":
                        Document.HyphenationOptions.AutoHyphenation = settingItem.AttributeAsBoolean("val", true);
                        break;
                    case "consecutiveHyphenLimit":
                        Document.HyphenationOptions.consecutiveHyphensLimit = settingItem.AttributeAsInt("val", 0);
                        break;
                    case "hyphenationZone":
                        Document.HyphenationOptions.hyphenationZone = WordMLConvert.ToPoints(settingItem["val"], LengthUnit.Twip);
                        break;
                    case "doNotHyphenateCaps":
                        // Inverted the same way: doNotHyphenateCaps on turns HyphenateCaps off.
                        Document.HyphenationOptions.HyphenateCaps = !settingItem.AttributeAsBoolean("val", true);
                        break;
                }
            }
        }

        private DocumentProtection ReadDocumentProtection(XElement documentProtection)
        {
            // PasswordData is null when none of the password attributes appear on the element.
            return new DocumentProtection()
            {
                EnforceEditingRestriction = documentProtection.AttributeAsBoolean("enforcement", true),
                LimitFormatting = documentProtection.AttributeAsBoolean("formatting", false),
                EditingRestriction = WordMLConvert.ToEditingRestrictionType(documentProtection["edit"]),
                PasswordData = ReadDocumentProtectionPassword(documentProtection)
            };
        }

        private DocumentProtection.Password ReadDocumentProtectionPassword(XElement documentProtection)
        {
            DocumentProtection.Password returnValue = null;
            foreach (KeyValuePair<string, string> item in documentProtection.Attributes)
            {
                // A w: prefix is stripped so both spellings match; w:salt and salt both give the
                // key salt.
                string attributeKey = item.Key.StartsWith("w:", StringComparison.Ordinal) ? item.Key.Substring(2) : item.Key;
                switch (attributeKey)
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
                    case "hash":
                    case "salt":
                        (returnValue ?? (returnValue = new DocumentProtection.Password()))[attributeKey] = item.Value;
                        break;
                }
            }
            return returnValue;
        }

        private void ReadCompatibilitySettings(XElement compat)
        {
            foreach (XElement compatibilityElement in compat.Elements)
            {
                // Each child is reparsed from its raw XML as a standalone root, and only
                // doNotExpandShiftReturn is read from it.
                XElement .Root(compatibilityElement.Xml, delegate(XElement item)
                {
                    if (item.Name == "doNotExpandShiftReturn")
                    {
                        Document.Settings.DoNotExpandShiftReturn = item.AttributeAsBoolean("val", true);
                    }
                });
            }
        }

        private void ReadDocumentVariables(XElement docVars)
        {
            VariablesDictionary docVariables = Document.Variables;

            foreach (XElement docVarElemment in docVars.Elements)
            {
                // Each docVar is stored under its name attribute, with its val attribute as the
                // value.
                docVariables[docVarElemment["name"]] = docVarElemment["val"];
            }
        }

        private IDictionary<string, IEnumerable<string>> ReadAlternativeFontNames(XElement fontsElement)
        {
            if (fontsElement.Name != "fonts")
            {
                throw new InvalidOperationException(Messages.InvalidXmlElement("fonts", fontsElement.Name));
            }

            IDictionary<string, IEnumerable<string>> fonts = new Dictionary<string, IEnumerable<string>>();
            foreach (XElement fontElement in fontsElement.Elements)
            {
                // defaultFonts sets the document's default character fonts and is also kept on the
                // read context; it adds nothing to the returned map.
                if (fontElement.Name == "defaultFonts")
                {
                    FontsData? defaultFonts = WordMLReaderHelper.ReadFonts(fontElement);
                    if (defaultFonts != null)
                    {
                        readContext.Document.DefaultCharacterFormat.Data.Fonts = defaultFonts;
                        this.readContext.DefaultFonts = defaultFonts;
                    }
                    continue;
                }

                string fontName = fontElement["name"];

                // Only font elements that have a name attribute contribute alternatives.
                if (fontElement.Name == "font" && fontName != null)
                {
                    foreach (XElement altFontNameElement in fontElement.Elements)
                    {
                        string altFontName = altFontNameElement["val"];
                        if (altFontNameElement.Name == "altName" && altFontName != null)
                        {
                            // The altName value is split on commas with empty parts dropped, so
                            // "Arial,,Helvetica" gives Arial and Helvetica. A later altName for
                            // the same font replaces the earlier one.
                            fonts[fontName] = altFontName.Split(new char[] { ',' },
                                StringSplitOptions.RemoveEmptyEntries);
                        }
                    }
                }
            }
            // An empty map is returned as null.
            return fonts.Count == 0 ? null : fonts;

        }

        private Color ReadBackgroundColor(XElement bgPict)
        {
            // Only the first background child is used; without one, Color.Empty is returned.
            foreach (XElement bgPictElement in bgPict.Elements)
            {
                if (bgPictElement.Name == "background")
                {
                    return WordMLConvert.ToColor(bgPictElement["bgcolor"], false);
                }
            }
            return Color.Empty;
        }

        internal static void ValidateLicense(DocumentModel documentModel)
        {
            // Throws a plain Exception only when all three hold: ComponentInfo.IsFree is true,
            // HashFactorA minus HashFactorB plus 20 is not 170, and HashFactorB is at most 66
            // times HashFactorA.
            if (ComponentInfo.IsFree.Value
                && documentModel.HashFactorA - documentModel.HashFactorB + 20 != 170
                && documentModel.HashFactorB <= documentModel.HashFactorA * 3 * 22)
            {
                throw new Exception("Lcnc");
            }
        }
    }
}
