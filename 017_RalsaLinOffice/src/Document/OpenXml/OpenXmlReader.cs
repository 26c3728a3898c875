/*
 * Loads an Open XML word-processing package from a stream into a DocumentModel. Load creates a new
 * reader, and Read opens a PackageReader and a ReadContext, then reads the parts in a fixed order:
 * document properties, settings, theme, font table, numbering, styles, footnotes and endnotes,
 * glossary, comments, the main document body and the VBA project. The readContext field carries
 * the package, the document being built and the results earlier steps leave for later ones. When
 * unsupported features are kept, a DocumentPreservationData object in the document's Tag collects
 * XML that has no model equivalent. At the end, package parts never marked as supported are copied
 * into it through a per-reader cache of PreservedPart objects.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Xml;
using RalsaLin.Office.Document.OpenXml.Drawing;
using RalsaLin.Office.Document.OpenXml.Packaging;
using RalsaLin.Office.Document.OpenXml.Preservation;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Vba;
using RalsaLin.Office.OpenXml;
using RalsaLin.Office.OpenXml.Xml;
using RalsaLin.Office.Packaging;
using RalsaLin.Office.Packaging.Preservation;
using RalsaLin.Office.Document.OpenXml;

namespace RalsaLin.Office.Document.OpenXml
{
	/// <summary>
	/// Each instance serves a single load, because Read assigns readContext, paragraphCounter and
	/// preservedParts; Load therefore creates a new reader for every call.
	/// </summary>
	internal sealed class OpenXmlReader
	{
		#region Properties

		private PackageReader PackageReader
		{
			get { return readContext.PackageReader; }
		}

		/// <summary>
		/// Returns the object stored in the document's Tag. Read puts a DocumentPreservationData
		/// there only when unsupported features are preserved, and the methods below treat a null
		/// result as "preservation off".
		/// </summary>
		private DocumentPreservationData DocumentPreservationData
		{
			get { return (DocumentPreservationData) readContext.Document.Tag; }
		}

		private DocumentModel Document
		{
			get { return readContext.Document; }
		}

		#endregion

		#region Methods

		private DocumentModel Read(Stream stream, string path, DocxLoadOptions options)
		{
			// Both stream and options are required. The path is not checked here and may be null.
			if (stream == null)
			{
				throw new ArgumentNullException("stream");
			}
			if (options == null)
			{
				throw new ArgumentNullException("options");
			}
			DocumentModel localDocument;
			// The package reader and the context are disposed when these usings end, so every part
			// has to be read inside them; localDocument keeps the result reachable afterwards.
			using (var packageReader = CreatePackageReader(stream, path, options))
			{
				using (readContext = new ReadContext(packageReader, path, options))
				{
					localDocument = Document;
					// A Strict Open XML package switches preservation off, so no preservation data
					// is attached and every preservation branch below is skipped.
					if (IsStrictOpenXml())
					{
						readContext.PreserveUnsupportedFeatures = false;
					}
					if (readContext.PreserveUnsupportedFeatures)
					{
						// Attempt to preserve unsupported document parts.
						localDocument.Tag = new DocumentPreservationData();

						// With preservation on, the Size in the document's CharacterFormatData is
						// reset to null before any part is read.
						OpenXmlUtilities.GetFormatData<CharacterFormatData>(localDocument).Size = null;
					}

					// Derived from two document hash factors minus a fixed offset. A negative
					// result becomes int.MaxValue, and the value is later handed to
					// DocumentReaderStrategy for the body.
					paragraphCounter = localDocument.HashFactorA - localDocument.HashFactorB - 130;
					if (paragraphCounter < 0)
					{
						paragraphCounter = int.MaxValue;
					}

					// Order matters here. Settings are read before ReadNotes because footnotePr
					// and endnotePr register the hidden note ids that ReadNotes fills. Numbering
					// and styles are stored on readContext before the notes, comments and body are
					// read. RepairComments needs the body already read, and
					// PreserveUnsupportedParts runs last so that every part read so far is already
					// marked as supported.
					ReadCoreXml();
					ReadAppXml();
					ReadCustomXml();
					ReadSettings();
					ReadTheme();
					ReadFontTable();
					readContext.NumberingDefinitions = NumberingPartReader.Read(readContext);
					readContext.StyleDefinitions = StylesPartReader.Read(readContext);
					readContext.Footnotes = ReadNotes(NoteType.Footnote);
					readContext.Endnotes = ReadNotes(NoteType.Endnote);
					ReadGlossary();
					ReadComments();
					ReadDocumentXml();
					ReadVbaProject();
					RepairComments();
					PreserveUnsupportedParts();
				}
			}
			// Runs after the context has been disposed and only walks the document's bookmark
			// collection.
			RemoveUncompleteBookmarks();
			return localDocument;
		}

		/// <summary>
		/// Returns true at the first relationship, in any part, whose type starts with the Strict
		/// namespace prefix (compared case-insensitively). It returns false when no such
		/// relationship exists.
		/// </summary>
		private bool IsStrictOpenXml()
		{
			foreach (var part in readContext.PackageReader.PartsInternal) 
			{
				foreach (var relationship in part.Relationships) 
				{
					if (relationship.RelationshipType.StartsWith("http://purl.oclc.org/ooxml", true, CultureInfo.InvariantCulture))
					{
						return true;
					}
				}
			}
			return false;
		}

		/// <summary>
		/// Without a progress handler, a plain PackageReader is returned. Otherwise the progress
		/// tracker receives the path as its lock object or, when the path is null, the stream
		/// itself.
		/// </summary>
		private PackageReader CreatePackageReader(Stream stream, string path, DocxLoadOptions options)
		{
			object lockedStream;
			if (options.ProgressChangedHandler == null)
			{
				return new PackageReader(stream);
			}
			lockedStream = path ?? (object) stream;
			return new PackageReader(
				stream, 
				new DocumentProgressTracker(
					options.ProgressChangedHandler, 
					options, 
					lockedStream, 
					0));
		}

		/// <summary>
		/// Finds the theme part through the package's theme relationship. When there is none,
		/// readContext.Theme is left unset.
		/// </summary>
		private void ReadTheme()
		{
			const string themeRelType = "http://schemas.openxmlformats.org/officeDocument/2006/relationships/theme";
			string themePartName = PackageReader.GetPartName(themeRelType);
			if (string.IsNullOrEmpty(themePartName))
			{
				return;
			}
			readContext.ReadPart(themePartName, themePartStream =>
			{
				readContext.Theme = ReadTheme(themePartStream);
			}, false);
		}

		/// <summary>
		/// Reads the font table from its fixed path and stores the alternative-name map on the
		/// document.
		/// </summary>
		private void ReadFontTable()
		{
			const string fontTablePartName = "/word/fontTable.xml";
			readContext.ReadPart(fontTablePartName, fontTablePartStream =>
			{
				Document.alternativeFontNames = ReadFontTableAlternativeFontNames(fontTablePartStream);
			}, false);
		}

		/// <summary>
		/// Maps each font name to its alternative names. For example, a font named "A" with altName
		/// val "B,,C" yields "A" -&gt; ["B", "C"], because empty entries are removed. Only the
		/// first altName child of a font is used; one without val ends the search for that font,
		/// and a font without a name is skipped. A later font with the same name overwrites the
		/// earlier entry.
		/// </summary>
		private static IDictionary<string, IEnumerable<string>> ReadFontTableAlternativeFontNames(Stream fontTablePartStream)
		{
			var alternativeFontNames = new Dictionary<string, IEnumerable<string>>();
			XElement.Root(fontTablePartStream, fonts =>
			{
				if (fonts.Name != "fonts")
				{
					throw new InvalidOperationException(Messages.InvalidXmlElement("fonts", fonts.Name));
				}
				foreach (var font in fonts.Elements)
				{
					if (font.Name != "font")
					{
						continue;
					}
					string fontName = font["name"];
					if (fontName == null)
					{
						continue;
					}
					foreach (var fontChild in font.Elements)
					{
						if (fontChild.Name != "altName")
						{
							continue;
						}
						string altName = fontChild["val"];
						if (altName == null)
						{
							break;
						}
						string[] alternativeFontName = altName.Split(new[] {','}, StringSplitOptions.RemoveEmptyEntries);
						alternativeFontNames[fontName] = alternativeFontName;
						break;
					}
				}
			});
			// An empty map is returned as null, so callers only see a value when at least one font
			// had alternatives.
			return alternativeFontNames.Count > 0 ? alternativeFontNames : null;
		}

		/// <summary>
		/// Only the children of themeElements are examined, and among those only clrScheme and
		/// fontScheme; every other element is ignored. A root that is not "theme" raises
		/// InvalidOperationException.
		/// </summary>
		private static Theme ReadTheme(Stream themePartStream)
		{
			var themeColors = new Dictionary<string, Color>();
			var themeFonts = new ThemeFonts();
			XElement.Root(themePartStream, theme =>
			{
				if (theme.Name != "theme")
				{
					throw new InvalidOperationException(Messages.InvalidXmlElement("theme", theme.Name));
				}
				foreach (var themeChild in theme.Elements)
				{
					if (themeChild.Name != "themeElements")
					{
						continue;
					}
					foreach (var element in themeChild.Elements)
					{
						switch (element.Name)
						{
							#region Color Scheme

							case "clrScheme":
							{
								// Each scheme entry is keyed by its element name. The first child
								// that DrawingMLReader resolves to a colour wins, and the partly
								// filled dictionary is passed along to ReadColor.
								foreach (var scheme in element.Elements)
								{
									string name = scheme.Name;
									foreach (var schemeChild in scheme.Elements)
									{
										Color? color = DrawingMLReader.ReadColor(schemeChild, themeColors);
										if (color != null)
										{
											themeColors[name] = color.Value;
											break;
										}
									}
								}
								// Fills the aliases only when they are absent and their source
								// exists: tx1 and tx2 copy dk1 and dk2, and bg1 and bg2 copy lt1
								// and lt2. For example, a scheme that defines dk1 but not tx1 gets
								// tx1 equal to dk1.
								if (!themeColors.ContainsKey("tx1"))
								{
									Color color;
									if (themeColors.TryGetValue("dk1", out color))
									{
										themeColors.Add("tx1", color);
									}
								}
								if (!themeColors.ContainsKey("tx2"))
								{
									Color color;
									if (themeColors.TryGetValue("dk2", out color))
									{
										themeColors.Add("tx2", color);
									}
								}
								if (!themeColors.ContainsKey("bg1"))
								{
									Color color;
									if (themeColors.TryGetValue("lt1", out color))
									{
										themeColors.Add("bg1", color);
									}
								}
								if (!themeColors.ContainsKey("bg2"))
								{
									Color color;
									if (themeColors.TryGetValue("lt2", out color))
									{
										themeColors.Add("bg2", color);
									}
								}
								// Any name from DrawingMLConvert.themeColors that is still missing
								// gets that table's value, so colours read from the scheme take
								// precedence.
								foreach (var color in DrawingMLConvert.themeColors)
								{
									if (!themeColors.ContainsKey(color.Key))
									{
										themeColors.Add(color.Key, color.Value);
									}
								}
								break;
							}

							#endregion

							#region Font Scheme

							case "fontScheme":
							{
								// A majorFont child fills the Major properties and a minorFont
								// child the Minor ones; all other children are skipped. A
								// collection with no latin or ea child leaves that property null.
								foreach (var element2 in element.Elements)
								{
									string latinFont = null;
									string eastAsiaFont = null;
									string name = element2.Name;
									if (name != "majorFont")
									{
										if (name != "minorFont")
										{
											continue;
										}
										ReadThemeFonts(element2, out latinFont, out eastAsiaFont);
										themeFonts.MinorLatin = latinFont;
										themeFonts.MinorEastAsia = eastAsiaFont;
										continue;
									}
									ReadThemeFonts(element2, out latinFont, out eastAsiaFont);
									themeFonts.MajorLatin = latinFont;
									themeFonts.MajorEastAsia = eastAsiaFont;
								}
								break;
							}

							#endregion
						}
					}
				}
			});
			return new Theme {Colors = themeColors, Fonts = themeFonts};
		}

		/// <summary>
		/// Scans every child of the collection. A later latin or ea element overrides an earlier
		/// one, and elements with other names are ignored.
		/// </summary>
		private static void ReadThemeFonts(XElement fontCollection, out string latinFont, out string eastAsiaFont)
		{
			string name = null;
			eastAsiaFont = null;
			latinFont = name;
			foreach (var element in fontCollection.Elements)
			{
				const string typeface = "typeface";
				name = element.Name;
				switch (name)
				{
					case "latin":
						latinFont = element[typeface];
						break;
					case "ea":
						eastAsiaFont = element[typeface];
						break;
				}
			}
		}

		private void ReadCoreXml()
		{
			const string coreXmlPartName = "/docProps/core.xml";
			ReadStreamAndMarkAsSupported(coreXmlPartName, stream =>
			{
				XElement.Root(stream, coreElement =>
				{
					// The core properties part must have coreProperties as its root, otherwise
					// reading fails with InvalidOperationException.
					if (coreElement.Name != "coreProperties")
					{
						throw new InvalidOperationException(Messages.InvalidXmlElement("coreProperties", coreElement.Name));
					}
					ReadCoreBuiltInDocumentProperties(coreElement, Document.DocumentProperties.BuiltIn);
				});
			});
		}

		/// <summary>
		/// Elements that OpenXmlConvert maps to a built-in property are stored only when their
		/// content is non-empty; a known but empty element is dropped rather than preserved.
		/// Unmapped elements are kept as raw XML when preservation is on.
		/// </summary>
		private void ReadCoreBuiltInDocumentProperties(XElement coreElement, BuiltInDocumentPropertiesDictionary builtInDocumentPropertiesDictionary)
		{
			var preservationData = DocumentPreservationData;
			foreach (var element in coreElement.Elements)
			{
				var name = OpenXmlConvert.FromCoreBuiltInDocumentProperty(element.Name);
				if (name != null)
				{
					string content = element.Content;
					if (!string.IsNullOrEmpty(content))
					{
						builtInDocumentPropertiesDictionary[name.Value] = content;
					}
					continue;
				}
				if (preservationData != null)
				{
					preservationData.AddCoreBuiltInDocumentProperties(element.Xml);
				}
			}
		}

		private void ReadAppXml()
		{
			const string appXmlPartName = "/docProps/app.xml";
			ReadStreamAndMarkAsSupported(appXmlPartName, stream =>
			{
				XElement.Root(stream, propElement =>
				{
					if (propElement.Name != "Properties")
					{
						throw new InvalidOperationException(Messages.InvalidXmlElement("Properties", propElement.Name));
					}
					ReadAppBuiltInDocumentProperties(propElement, Document.DocumentProperties.BuiltIn);
				});
			});
		}

		/// <summary>
		/// Follows the same rules as the core properties, but uses the app-property mapping and a
		/// separate preservation list.
		/// </summary>
		private void ReadAppBuiltInDocumentProperties(XElement propElement, BuiltInDocumentPropertiesDictionary builtInDocumentPropertiesDictionary)
		{
			var preservationData = DocumentPreservationData;
			foreach (var element in propElement.Elements)
			{
				var name = OpenXmlConvert.FromAppBuiltInDocumentProperty(element.Name);
				if (name != null)
				{
					var content = element.Content;
					if (!string.IsNullOrEmpty(content))
					{
						builtInDocumentPropertiesDictionary[name.Value] = content;
					}
					continue;
				}
				if (preservationData != null)
				{
					preservationData.AddAppBuiltInDocumentProperties(element.Xml);
				}
			}
		}

		private void ReadCustomXml()
		{
			const string customXmlPartName = "/docProps/custom.xml";
			ReadStreamAndMarkAsSupported(customXmlPartName, stream =>
			{
				XElement.Root(stream, propElement =>
				{
					if (propElement.Name != "Properties")
					{
						throw new InvalidOperationException(Messages.InvalidXmlElement("Properties", propElement.Name));
					}
					ReadCustomDocumentProperties(propElement, Document.DocumentProperties.Custom);
				});
			});
		}

		/// <summary>
		/// Each property element gives its name, an optional linkTarget recorded in LinkedSources,
		/// and child values converted by FromCustomProperty. Children that convert to null are
		/// skipped.
		/// </summary>
		private void ReadCustomDocumentProperties(XElement propElement, CustomDocumentPropertiesDictionary customDocumentsProperties)
		{
			foreach (var element in propElement.Elements)
			{
				string name = element["name"];
				string target = element["linkTarget"];
				if (!string.IsNullOrEmpty(target))
				{
					customDocumentsProperties.LinkedSources[name] = target;
				}
				foreach (var element2 in element.Elements)
				{
					var @object = OpenXmlConvert.FromCustomProperty(element2.Name, element2.Content);
					if (@object != null)
					{
						customDocumentsProperties.Add(name, @object);
					}
				}
			}
		}

		/// <summary>
		/// The settings relationships are read first so that attachedTemplate can resolve its id.
		/// Ids used up are removed, and the remaining ones are copied into the preservation data at
		/// the end.
		/// </summary>
		private void ReadSettings()
		{
			var rels = ReadSettingsRelationships();
			var preservation = DocumentPreservationData;
			var document = Document;
			const string settingsXmlPartName = "/word/settings.xml";
			ReadStreamAndMarkAsSupported(settingsXmlPartName, stream =>
			{
				XElement.Root(stream, settingsElement =>
				{
					if (settingsElement.Name != "settings")
					{
						throw new InvalidOperationException(Messages.InvalidXmlElement("settings", settingsElement.Name));
					}
					foreach (var element in settingsElement.Elements)
					{
						switch (element.Name)
						{
							#region Document View

							case "writeProtection":
							{
								ReadWriteProtection(element, document.WriteProtection);
								break;
							}
							case "view":
							{
								document.ViewOptions.ViewType = OpenXmlConvert.FromViewType(element["val"]);
								break;
							}
							case "zoom":
							{
								// The converted value is scaled by 100 and truncated to an int.
								// For example, 1.5 becomes 150 and is kept. Anything outside 10 to
								// 500 leaves ViewOptions.Zoom unchanged.
								int intZoom = (int) (OpenXmlConvert.FromPercent(element["percent"], 100) * 100);
								if (intZoom < 10 || intZoom > 500)
								{
									break;
								}
								document.ViewOptions.Zoom = intZoom;
								break;
							}

							#endregion

							#region Document Settings

							// These on/off flags default to true, so an element that is present
							// but has no val attribute switches the setting on.
							case "mirrorMargins":
							{
								document.Settings.MirrorPageMargins = element.AttributeAsBoolean("val", true);
								break;
							}
							case "alignBordersAndEdges":
							{
								document.Settings.AlignParagraphAndTableBordersWithPageBorder = element.AttributeAsBoolean("val", true);
								break;
							}
							case "bordersDoNotSurroundHeader":
							{
								document.Settings.PageBorderExcludesHeader = element.AttributeAsBoolean("val", true);
								break;
							}
							case "bordersDoNotSurroundFooter":
							{
								document.Settings.PageBorderExcludesFooter = element.AttributeAsBoolean("val", true);
								break;
							}
							case "gutterAtTop":
							{
								document.Settings.GutterAtTop = element.AttributeAsBoolean("val", true);
								break;
							}
							case "attachedTemplate":
							{
								string id = element["id"];
								// The template target comes from the settings relationship named
								// by the element's id. Removing that entry keeps it out of the
								// leftover relationships that get preserved.
								document.Settings.AttachedTemplate = rels[id].Target;
								rels.Remove(id);
								break;
							}
							case "linkStyles":
							{
								document.Settings.UpdateStylesOnOpen = element.AttributeAsBoolean("val", true);
								break;
							}
							case "trackRevisions":
							{
								document.Settings.TrackRevisions = element.AttributeAsBoolean("val", true);
								break;
							}
							case "documentProtection":
							{
								document.Protection = ReadDocumentProtection(element);
								break;
							}
							case "defaultTabStop":
							{
								document.Settings.DefaultTabStop = OpenXmlConvert.ToPoints(element["val"], LengthUnit.Twip);
								break;
							}
							case "evenAndOddHeaders":
							{
								// Stored on readContext rather than on the document.
								readContext.EvenAndOddHeaders = element.AttributeAsBoolean("val", true);
								break;
							}
							case "bookFoldRevPrinting":
							{
								document.Settings.BookFoldPrintingReverse = element.AttributeAsBoolean("val", true);
								break;
							}
							case "bookFoldPrinting":
							{
								document.Settings.BookFoldPrinting = element.AttributeAsBoolean("val", true);
								break;
							}
							case "bookFoldPrintingSheets":
							{
								document.Settings.BookFoldPrintingSheets = element.AttributeAsInt("val", 0);
								break;
							}
							case "doNotShadeFormData":
							{
								// The element states that shading is off, so FormFieldShading is
								// set to the negated value.
								document.Settings.FormFieldShading = !element.AttributeAsBoolean("val", true);
								break;
							}
							case "printTwoOnOne":
							{
								document.Settings.TwoPagesOnOne = element.AttributeAsBoolean("val", true);
								break;
							}
							case "compat":
							{
								ReadCompatibilitySettings(element);
								break;
							}
							case "docVars":
							{
								ReadDocumentVariables(element);
								break;
							}
							case "footnotePr":
							{
								// The true flag marks footnote settings, which lets
								// CoerceNoteLocation restrict their position.
								ReadNoteProperties(element, Document.Settings.Footnote, true);
								break;
							}
							case "endnotePr":
							{
								ReadNoteProperties(element, Document.Settings.Endnote, false);
								break;
							}
							case "autoHyphenation":
							{
								// The mere presence of the element turns automatic hyphenation on;
								// its val attribute is not read.
								document.HyphenationOptions.AutoHyphenation = true;
								break;
							}
							case "consecutiveHyphenLimit":
							{
								document.HyphenationOptions.consecutiveHyphensLimit = element.AttributeAsInt("val", 0);
								break;
							}
							case "hyphenationZone":
							{
								document.HyphenationOptions.hyphenationZone = OpenXmlConvert.ToPoints(element["val"], LengthUnit.Twip);
								break;
							}
							case "doNotHyphenateCaps":
							{
								// The presence of the element alone turns off hyphenation of
								// capitals, whatever its val says.
								document.HyphenationOptions.HyphenateCaps = false;
								break;
							}
							// These are consumed with no effect, so they are neither applied nor
							// preserved.
							case "displayBackgroundShape":
							case "txVer":
							{
								break;
							}

							#endregion

							// Every unrecognised settings element is kept verbatim when
							// preservation is on.
							default:
							{
								if (preservation != null)
								{
									preservation.AddSettingsPart(element.Xml);
								}
								break;
							}
						}
					}
				});
			});
			// Leftover settings relationships matter only to preservation.
			if (preservation == null)
			{
				return;
			}
			foreach (var rel in rels)
			{
				preservation.AddSettingsRelationship(rel.Key, rel.Value);
			}
		}

		/// <summary>
		/// Each compat child is serialised and parsed again as its own root. Two settings are
		/// applied: doNotExpandShiftReturn, and a compatSetting named compatibilityMode in Word's
		/// URI whose val parses as an invariant integer. Every other child, including a
		/// compatSetting whose val does not parse, is preserved verbatim.
		/// </summary>
		private void ReadCompatibilitySettings(XElement compat)
		{
			var preservation = DocumentPreservationData;
			foreach (var element in compat.Elements) 
			{
				var settingXml = element.Xml;
				XElement.Root(settingXml, item =>
				{
					// Extract known settings.
					bool isPreserved = false;
					string str = item.Name;
					switch (str)
					{
						case "doNotExpandShiftReturn":
						{
							Document.Settings.DoNotExpandShiftReturn = item.AttributeAsBoolean("val", true);
							isPreserved = true;
							break;
						}
						case "compatSetting":
						{
							int compatibilityMode;
							if (item["name"] == "compatibilityMode" &&
								item["uri"] == "http://schemas.microsoft.com/office/word" &&
								int.TryParse(item["val"], NumberStyles.Integer, NumberFormatInfo.InvariantInfo, out compatibilityMode))
							{
								Document.Settings.CompatibilityMode = compatibilityMode;
								isPreserved = true;
							}
							break;
						}
					}
					if (!isPreserved && preservation != null)
					{
						preservation.AddCompat(settingXml);
					}
				});
			}
		}

		/// <summary>
		/// Stores every docVar child through the Variables indexer, using its name attribute as the
		/// key and its val attribute as the value.
		/// </summary>
		private void ReadDocumentVariables(XElement docVars)
		{
			var variables = Document.Variables;
			foreach (var element in docVars.Elements)
			{
				variables[element["name"]] = element["val"];
			}
		}

		/// <summary>
		/// Returns the relationships of the settings part, keyed by relationship id, through
		/// readContext.ReadRels.
		/// </summary>
		private IDictionary<string, Relationship> ReadSettingsRelationships()
		{
			var relationships = new Dictionary<string, Relationship>();
			readContext.ReadRels("/word/settings.xml", relationships);
			return relationships;
		}

		/// <summary>
		/// ReadOnlyRecommended defaults to false. Without a hash, nothing else is read and Tag is
		/// left untouched. With a hash, the non-empty values among the listed crypto attributes are
		/// gathered into a dictionary that is stored in Tag.
		/// </summary>
		private static void ReadWriteProtection(XElement item, WriteProtection writeProtection)
		{
			writeProtection.ReadOnlyRecommended = item.AttributeAsBoolean("recommended", false);
			writeProtection.PasswordHash = item["hash"];
			if (string.IsNullOrEmpty(writeProtection.PasswordHash))
			{
				return;
			}
			var values = new Dictionary<string, string>();
			var attributes = new[]
			{
				"algIdExt", "algIdExtSource",
				"cryptAlgorithmClass", "cryptAlgorithmSid", "cryptAlgorithmType",
				"cryptProvider", "cryptProviderType",
				"cryptProviderTypeExt", "cryptProviderTypeExtSource",
				"cryptSpinCount", "salt"
			};
			foreach (var attributeName in attributes)
			{
				string value = item[attributeName];
				if (!string.IsNullOrEmpty(value))
				{
					values.Add(attributeName, value);
				}
			}
			writeProtection.Tag = values;
		}

		/// <summary>
		/// An absent enforcement attribute counts as true, and an absent formatting attribute as
		/// false.
		/// </summary>
		private static DocumentProtection ReadDocumentProtection(XElement documentProtection)
		{
			return new DocumentProtection
			{
				LimitFormatting = documentProtection.AttributeAsBoolean("formatting", false),
				EnforceEditingRestriction = documentProtection.AttributeAsBoolean("enforcement", true),
				EditingRestriction = OpenXmlConvert.ToEditingRestrictionType(documentProtection["edit"]),
				PasswordData = ReadDocumentProtectionPassword(documentProtection)
			};
		}

		/// <summary>
		/// A "w:" prefix is stripped from attribute names, so prefixed and bare forms both match.
		/// The Password object is created only when the first listed attribute is found. The result
		/// is therefore null when none are present, which leaves PasswordData null.
		/// </summary>
		private static DocumentProtection.Password ReadDocumentProtectionPassword(XElement documentProtection)
		{
			DocumentProtection.Password preservation = null;
			foreach (var attribute in documentProtection.Attributes)
			{
				string name = attribute.Key.StartsWith("w:", StringComparison.Ordinal) ? attribute.Key.Substring(2) : attribute.Key;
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
					{
						preservation = preservation ?? new DocumentProtection.Password();
						preservation[name] = attribute.Value;
						continue;
					}
				}
			}
			return preservation;
		}

		/// <summary>
		/// Applies only when ComponentInfo.IsFree is set. It derives a number from the document's
		/// two hash factors and throws a plain Exception when that number differs from the expected
		/// value and HashFactorB stays within a bound computed from HashFactorA.
		/// </summary>
		internal static void ValidateLicense(DocumentModel documentModel)
		{
			if (ComponentInfo.IsFree.Value)
			{
				int number = (documentModel.HashFactorA - documentModel.HashFactorB) + 20;
				if (number != 170 && documentModel.HashFactorB <= (documentModel.HashFactorA * 3) * 22)
				{
					throw new Exception("Lcnc");
				}
			}
		}

		/// <summary>
		/// Looks up the main part through the transitional officeDocument relationship first and
		/// falls back to the Strict one. A relative name is made rooted by prefixing "/", and its
		/// file name is passed to the body reader.
		/// </summary>
		private void ReadDocumentXml()
		{
			string documentName;
			string documentPartName = PackageReader.GetPartName("http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument") ??
				PackageReader.GetPartName(DocumentStrictPartTypes.Document.SourceRelationship);
			if (!Path.IsPathRooted(documentPartName))
			{
				documentPartName = "/" + documentPartName;
			}
			documentName = Path.GetFileName(documentPartName);
			ReadStreamAndMarkAsSupported(documentPartName, stream => XElement.Root(stream, documentElement =>
			{
				if (documentElement.Name != "document")
				{
					throw new InvalidOperationException(Messages.InvalidXmlElement("document", documentElement.Name));
				}
				var background = Color.Empty;
				foreach (var child in documentElement.Elements) 
				{
					string name = child.Name;
					if (name == "background")
					{
						// The background colour comes from the color attribute. Its child elements
						// are appended as raw XML to PreservedBackground only when preservation is
						// on.
						background = OpenXmlConvert.ToColor(child["color"], false);
						var preservation = this.DocumentPreservationData;
						if (preservation == null) continue;
						foreach (var element in child.Elements) 
						{
							preservation.PreservedBackground += element.Xml;
						}
						continue;
					}
					if (name != "body")
					{
						continue;
					}
					// The body is read by DocumentReaderStrategy. If it produced no paragraph or
					// table but had an altChunk, the document defaults, view options and write
					// protection are taken from the first altChunk's format.
					var readerStrategy = new DocumentReaderStrategy(readContext, paragraphCounter);
					readerStrategy.Read(child, documentName);
					if (!readerStrategy.FoundParagraphOrTable &&
							readerStrategy.FirstAltChunkFormat != null)
					{
						Document.DefaultCharacterFormat = readerStrategy.FirstAltChunkFormat.DefaultCharacterFormat;
						Document.DefaultParagraphFormat = readerStrategy.FirstAltChunkFormat.DefaultParagraphFormat;
						Document.ViewOptions = readerStrategy.FirstAltChunkFormat.ViewOptions;
						Document.WriteProtection = readerStrategy.FirstAltChunkFormat.WriteProtection;
					}
				}
				// A non-empty background becomes the page colour of the first section, and an
				// empty section is created if the body produced none.
				if (background.IsEmpty)
				{
					return;
				}
				var document = Document;
				if (document.Sections.Count == 0)
				{
					document.Sections.Add(new Section(document));
				}
				document.Sections[0].PageSetup.PageColor = background;
			}));
		}

		/// <summary>
		/// Bookmarks missing either a start or an end are collected first and removed in a second
		/// pass, so the collection is not changed while it is being enumerated.
		/// </summary>
		private void RemoveUncompleteBookmarks()
		{
			DocumentModel localDocument = Document;
			List<Bookmark> uncompleteBookmarks = new List<Bookmark>();
			foreach (Bookmark bookmark in localDocument.Bookmarks)
			{
				if (bookmark.Start == null || bookmark.End == null)
				{
					uncompleteBookmarks.Add(bookmark);
					continue;
				}
			}
			foreach (Bookmark uncompleteBookmark in uncompleteBookmarks)
			{
				localDocument.Bookmarks.Remove(uncompleteBookmark);
			}
		}

		private bool ReadStreamAndMarkAsSupported(string path, Action<Stream> reader)
		{
			return readContext.ReadStreamAndMarkAsSupported(path, reader);
		}

		/// <summary>
		/// Picks the part path, the note element name and the hidden-note table from settings. A
		/// note whose id was registered as hidden in footnotePr or endnotePr is stored there as
		/// (note, false) instead of being returned. The result is null when the part is absent or
		/// only hidden notes were found.
		/// </summary>
		private Dictionary<int, Note> ReadNotes(NoteType noteType)
		{
			Dictionary<int, Note> notes = null;
			string fileName;
			string elementName;
			Dictionary<int, Tuple<Note, bool>> hiddenNotes;
			switch (noteType)
			{
				case NoteType.Footnote:
					fileName = "/word/footnotes.xml";
					elementName = "footnote";
					hiddenNotes = Document.Settings.Footnote.HiddenNotes;
					break;
				case NoteType.Endnote:
					fileName = "/word/endnotes.xml";
					elementName = "endnote";
					hiddenNotes = Document.Settings.Endnote.HiddenNotes;
					break;
				default:
					throw new ArgumentException("Invalid note type.", "noteType");
			}
			ReadStreamAndMarkAsSupported(fileName, stream => XElement.Root(stream, notesElement =>
			{
				// For example, "footnote" requires a "footnotes" root, and the strategy is given
				// "footnotes.xml".
				var collectionElementName = elementName + "s";
				if (notesElement.Name != collectionElementName)
				{
					throw new InvalidOperationException(Messages.InvalidXmlElement(collectionElementName, notesElement.Name));
				}
				notes = new Dictionary<int, Note>();
				var readerStrategy = new NoteReaderStrategy(readContext, noteType, collectionElementName + ".xml");
				foreach (var noteElement in notesElement.Elements)
				{
					if (noteElement.Name != elementName)
					{
						continue;
					}
					int id = noteElement.GetAttribute<int>("id").Value;
					var note = readerStrategy.ReadNote(noteElement);
					if (hiddenNotes != null && hiddenNotes.ContainsKey(id))
					{
						hiddenNotes[id] = Tuple.Create(note, false);
					}
					else
					{
						notes.Add(id, note);
					}
				}
				// ReadEnd is called once, after every note in the part has been passed to the
				// strategy.
				readerStrategy.ReadEnd();
			}));
			return notes != null && notes.Count > 0 ? notes : null;
		}

		/// <summary>
		/// Children of docParts become glossary entries, and every other child of the root is kept
		/// as raw XML under its element name. GlossaryDocument is assigned only when the part
		/// exists and its root is parsed.
		/// </summary>
		private void ReadGlossary()
		{
			const string documentPartName = "/word/glossary/document.xml";
			readContext.ReadPart(documentPartName, stream => XElement.Root(stream, glossaryDocumentElement =>
			{
				var preservedOpenXmlFragment = new PreservedOpenXmlFragment();
				var glossaryDocument = new GlossaryDocument();
				glossaryDocument.PreservedOpenXmlFragment = preservedOpenXmlFragment;
				foreach (var element in glossaryDocumentElement.Elements)
				{
					if (element.Name == "docParts")
					{
						foreach (var docPart in element.Elements)
						{
							ReadDocPart(docPart, glossaryDocument);
						}
						continue;
					}
					preservedOpenXmlFragment[element.Name] = element.Xml;
				}
				readContext.Document.GlossaryDocument = glossaryDocument;
			}), false);
		}

		/// <summary>
		/// The docPartPr and docPartBody XML are kept raw on the entry and also parsed for its name
		/// and text.
		/// </summary>
		private void ReadDocPart(XElement docPart, GlossaryDocument glossaryDocument)
		{
			var glossaryEntry = new GlossaryEntry();
			foreach (var docPartChild in docPart.Elements)
			{
				switch (docPartChild.Name)
				{
					case "docPartPr":
					{
						glossaryEntry.RawDocPartPr = docPartChild.Xml;
						ReadGlossaryEntryProperties(glossaryEntry.RawDocPartPr, glossaryEntry);
						break;
					}
					case "docPartBody":
					{
						glossaryEntry.RawDocPartBody = docPartChild.Xml;
						ReadGlossaryEntryBody(glossaryEntry.RawDocPartBody, glossaryEntry);
						break;
					}
				}
			}
			glossaryDocument.Entries.Add(glossaryEntry);
		}

		private void ReadGlossaryEntryProperties(string glossaryEntryRawDocPartPr, GlossaryEntry glossaryEntry)
		{
			XElement.Root(glossaryEntryRawDocPartPr, docPartPr =>
			{
				foreach (var prElement in docPartPr.Elements)
				{
					if (prElement.Name == "name")
					{
						glossaryEntry.Name = prElement["val"];
					}
				}
			});
		}

		/// <summary>
		/// Only the first run found in the body is used: paragraphs without runs are skipped, and
		/// the return after the first run ends the whole scan. Within that run, the last rPr and
		/// the last t child win.
		/// </summary>
		private void ReadGlossaryEntryBody(string glossaryEntryRawDocPartBody, GlossaryEntry glossaryEntry)
		{
			XElement.Root(glossaryEntryRawDocPartBody, docPartBody =>
			{
				foreach (var paragraph in docPartBody.Elements)
				{
					if (paragraph.Name != "p")
					{
						continue;
					}
					foreach (var paragraphChild in paragraph.Elements)
					{
						const string rawRunProperties = "rPr";
						const string text = "t";
						if (paragraphChild.Name != "r")
						{
							continue;
						}
						foreach (var runChild in paragraphChild.Elements)
						{
							switch (runChild.Name)
							{
								case rawRunProperties:
								{
									glossaryEntry.RawRunProperties = runChild.Xml;
									break;
								}
								case text:
								{
									glossaryEntry.Text = runChild.Content;
									break;
								}
							}
						}
						return;
					}
				}
			});
		}

		/// <summary>
		/// The shared map from paragraph Id to comment lets commentsExtended, which is keyed by
		/// paragraph id, find the comment it extends.
		/// </summary>
		private void ReadComments()
		{
			var paragraphIdDictionary = new Dictionary<int, Comment>();
			ReadCommentsXml(paragraphIdDictionary);
			ReadCommentsExtended(paragraphIdDictionary);
		}

		/// <summary>
		/// Every paragraph of every comment is registered under its Id, so a paraId that names any
		/// of those paragraphs finds the comment. Each comment is also added to Document.Comments
		/// in reading order.
		/// </summary>
		private void ReadCommentsXml(IDictionary<int, Comment> paragraphIdDictionary)
		{
			const string headerPartName = "/word/comments.xml";
			readContext.ReadPart(headerPartName, stream =>
			{
				XElement.Root(stream, commentsElement =>
				{
					var readerStrategy = new CommentReaderStrategy(readContext, "comments.xml");
					foreach (var commentElement in commentsElement.Elements)
					{
						var comment = readerStrategy.ReadComment(commentElement);
						foreach (Block block in comment.Blocks)
						{
							var paragraph = block as Paragraph;
							if (paragraph != null)
							{
								paragraphIdDictionary[paragraph.Id] = comment;
							}
						}
						Document.Comments.Add(comment);
					}
				});
			}, true);
		}

		/// <summary>
		/// paraId is parsed as hexadecimal; for example, "0000000A" maps to 10. Entries whose id
		/// was not registered are ignored. For the others, done (default false) sets Resolved, and
		/// paraIdParent links the reply to its parent comment.
		/// </summary>
		private void ReadCommentsExtended(IDictionary<int, Comment> paragraphIdDictionary)
		{
			const string headerPartName = "/word/commentsExtended.xml";
			readContext.ReadPart(headerPartName, stream =>
			{
				XElement.Root(stream, commentsEx =>
				{
					foreach (var commentEx in commentsEx.Elements)
					{
						var id = int.Parse(commentEx["paraId"], NumberStyles.HexNumber, CultureInfo.InvariantCulture);
						Comment comment;
						if (paragraphIdDictionary.TryGetValue(id, out comment) && comment != null)
						{
							comment.Resolved = commentEx.AttributeAsBoolean("done", false);
							if (commentEx["paraIdParent"] != null)
							{
								comment.ReplyTo = paragraphIdDictionary[int.Parse(commentEx["paraIdParent"],
									NumberStyles.HexNumber, CultureInfo.InvariantCulture)];
							}
						}
					}
				});
			}, true);
		}

		/// <summary>
		/// The VBA project is read only when the package contains a part at its common path.
		/// </summary>
		private void ReadVbaProject()
		{
			string part = DocumentStrictPartTypes.VbaProject.GetCommonPath();
			var parts = PackageReader.Parts;
			if (!parts.ContainsKey(part)) 
			{
				return;
			}
			PackageReader.ReadPart(
					part,
					delegate(Stream stream) 
						{
							VbaProjectReader.Read(Document, stream);
						});
		}

		/// <summary>
		/// Handles comments that still hold a preserved reference. When a comment has neither a
		/// start nor an end, anchors are inserted at the reference's position: with the reference
		/// at index 3, CommentStart goes to 3, CommentEnd to 4 and the reference shifts to 5. In
		/// every case the reference itself is then removed.
		/// </summary>
		private void RepairComments()
		{
			foreach (var comment in Document.Comments)
			{
				if (comment.PreservedCommentReference == null)
				{
					continue;
				}
				var collection = comment.PreservedCommentReference.ParentCollection;
				// No start or end, create them.
				if (comment.Start == null && comment.End == null)
				{
					int index = collection.IndexOf(comment.PreservedCommentReference);
					collection.Insert(index, new CommentStart(Document, comment));
					collection.Insert(index + 1, new CommentEnd(Document, comment));
				}
				// Remove the comment references.
				collection.Remove(comment.PreservedCommentReference);
			}
		}

		/// <summary>
		/// The root relationships part is marked as supported so that it is never copied as an
		/// unsupported part. Freeze is called after all preserved parts have been collected.
		/// </summary>
		private void PreserveUnsupportedParts()
		{
			var documentPreservation = DocumentPreservationData;
			if (documentPreservation == null)
			{
				return;
			}
			if (!readContext.SupportedParts.ContainsKey("/_rels/.rels"))
			{
				readContext.SupportedParts.Add("/_rels/.rels", true);
			}
			PreserveUnsupportedFiles(documentPreservation);
			documentPreservation.Freeze();
		}

		/// <summary>
		/// Skips headers, footers, the VBA project, anything under /customXml/, /word/vbaData.xml,
		/// digital-signature parts and parts marked as supported with true; every other part is
		/// preserved.
		/// </summary>
		private void PreserveUnsupportedFiles(DocumentPreservationData documentPreservation)
		{
			foreach (var part in readContext.PackageReader.PartsInternal)
			{
				bool isSupported;
				string contentType = part.ContentType;
				if (contentType != "application/vnd.openxmlformats-officedocument.wordprocessingml.header+xml" &&
						contentType != "application/vnd.openxmlformats-officedocument.wordprocessingml.footer+xml" &&
						contentType != "application/vnd.ms-office.vbaProject" &&
						!part.Name.Contains("/customXml/") &&
						part.Name != "/word/vbaData.xml" &&
						!this.IsDigitalSignaturePart(part) &&
						(
							!readContext.SupportedParts.TryGetValue(part.Name, out isSupported) ||
							!isSupported
						))
				{
					documentPreservation.AddPreservedPart(GetPreservedPart(part), false);
				}
			}

			// Every cached part without Data, including targets pulled in only through
			// relationships, gets its bytes copied from the package.
			if (preservedParts != null)
			{
				foreach (var entry in preservedParts)
				{
					if (entry.Value.Data == null)
					{
						readContext.ReadPart(
							entry.Key.Name, 
							delegate(Stream stream) { entry.Value.Write(stream); }, 
							false);
					}
				}
			}
		}

		private bool IsDigitalSignaturePart(Part part)
		{
			return part.ContentType == PackageInfo.DigitalSignature.ContentType ||
				part.ContentType == PackageInfo.DigitalSignatureCertificate.ContentType ||
				part.ContentType == PackageInfo.DigitalSignatureOrigin.ContentType;
		}

		/// <summary>
		/// Results are memoised per Part. The entry is added before its relationships are walked,
		/// so a relationship cycle ends at the cached entry. External targets are kept as the
		/// relationship's Target, internal ones are mapped recursively, and internal relationships
		/// without a target part are dropped.
		/// </summary>
		private PreservedPart GetPreservedPart(Part part)
		{
			if (preservedParts == null)
			{
				preservedParts = new Dictionary<Part, PreservedPart>();
			}
			PreservedPart preservedPart;
			if (!preservedParts.TryGetValue(part, out preservedPart))
			{
				preservedParts.Add(part, preservedPart = new PreservedPart(part.Name, part.ContentType, part.IsCompressed));
				if (part.HasRelationships)
				{
					foreach (var relationship in part.Relationships)
					{
						object target = null;
						if (relationship.IsTargetModeExternal)
						{
							target = relationship.Target;
						}
						else
						{
							if (null == relationship.TargetPart)
							{
								continue;
							}
							target = GetPreservedPart(relationship.TargetPart);
						}
						var preservedRelationship = new PreservedRelationship(relationship.Id, relationship.RelationshipType, target);
						preservedPart.AddRelationship(preservedRelationship);
					}
				}
			}
			return preservedPart;
		}

		#endregion

		/// <summary>
		/// Creates a new reader for every call, since each reader's fields belong to a single load.
		/// </summary>
		public static DocumentModel Load(Stream stream, string path, DocxLoadOptions options)
		{
			return new OpenXmlReader().Read(stream, path, options);
		}

		#region Notes

		/// <summary>
		/// Reads footnotePr or endnotePr, whether from settings or elsewhere. A footnote or endnote
		/// child registers its id in HiddenNotes with a null placeholder that ReadNotes later
		/// replaces; other children set the number style, restart rule, start number and location.
		/// </summary>
		public static void ReadNoteProperties(XElement item, NoteSettings settings, bool isFootnote)
		{
			foreach (var element in item.Elements)
			{
				switch (element.Name)
				{
					case "footnote":
					case "endnote":
						{
							if (settings.HiddenNotes == null)
							{
								settings.HiddenNotes = new Dictionary<int, Tuple<Note, bool>>();
							}
							settings.HiddenNotes.Add(element.GetAttribute<int>("id").Value, null);
							break;
						}
					case "numFmt":
						{
							settings.NumberStyle = NumberingPartReader.ConvertToNumberStyle(element["val"]);
							break;
						}
					case "numRestart":
						{
							settings.Numbering = OpenXmlConvert.ToNoteNumbering(element["val"]);
							break;
						}
					case "numStart":
						{
							settings.StartAt = element.AttributeAsInt("val");
							break;
						}
					case "pos":
						{
							var location = OpenXmlConvert.ToNoteLocation(element["val"]);
							settings.Location = CoerceNoteLocation(location, isFootnote);
							break;
						}
				}
			}
		}

		/// <summary>
		/// For footnotes, any location from BelowPage to BelowText inclusive becomes BelowText;
		/// endnote locations are returned unchanged.
		/// </summary>
		private static NoteLocation CoerceNoteLocation(NoteLocation value, bool isFootnote)
		{
			if (isFootnote && value >= NoteLocation.BelowPage && value <= NoteLocation.BelowText)
			{
				return NoteLocation.BelowText;
			}
			return value;
		}

		#endregion

		#region Fields

		/// <summary>
		/// Computed in Read from the document's hash factors and passed to DocumentReaderStrategy.
		/// </summary>
		private int paragraphCounter;
		private ReadContext readContext;
		/// <summary>
		/// A cache from package part to its preserved copy, created on first use by
		/// GetPreservedPart and null when nothing was preserved.
		/// </summary>
		private IDictionary<Part, PreservedPart> preservedParts;

		#endregion
	}
}
