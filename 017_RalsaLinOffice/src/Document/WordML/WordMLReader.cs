/*
 * Loads a WordML XML stream whose root is "wordDocument" into a new DocumentModel. Read creates a
 * fresh WordMLReadContext, which holds the document under construction, the list and style
 * definitions, and shared lookup tables. It then walks the root's children in order and hands each
 * known element to its reader. The "body" element goes to WordMLDocumentReaderStrategy together
 * with the context as it stands at that moment, so any lists, styles or settings that appear later
 * in the file are not yet in the context. The page background colour is applied after the walk, to
 * the first section. Load is the static entry point and uses a new reader on each call.
 */
using System;
using System.IO;
using System.Collections.Generic;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.WordML.Drawing;
using RalsaLin.Office.OpenXml.Xml;

namespace RalsaLin.Office.Document.WordML
{
	/// <summary>
	/// State shared by the readers of a single load: the target document, list and style
	/// definitions, a bookmark id-to-name map, VML shape types and shape binary data.
	/// </summary>
	internal sealed class WordMLReadContext
	{
		public XmlLoadOptions LoadOptions { get; private set; }

		public DocumentModel Document { get; private set; }

		public WordMLListDefinitionsIn ListDefinitions { get; set; }

		public WordMLStyleDefinitionsIn StyleDefinitions { get; set; }

		public IDictionary<int, string> BookmarkIdToName { get; private set; }

		public IDictionary<string, WordMLVmlShapeType> VmlShapeTypes { get; }

		public IDictionary<string, byte[]> ShapeBinaryData { get; }

		/// <summary>
		/// Set from docPr's evenAndOddHeaders element. It is kept on the context instead of the
		/// document.
		/// </summary>
		public bool EvenAndOddHeaders { get; internal set; }
		/// <summary>
		/// Set only when a defaultFonts element yields fonts.
		/// </summary>
		public FontsData? DefaultFonts { get; internal set; }

		public WordMLReadContext(XmlLoadOptions loadOptions)
		{
			LoadOptions = loadOptions;
			Document = new DocumentModel();
			BookmarkIdToName = new Dictionary<int, string>();
			VmlShapeTypes = new Dictionary<string, WordMLVmlShapeType>();
			ShapeBinaryData = new Dictionary<string, byte[]>();
		}
	}

	internal sealed class WordMLReader
	{
		private WordMLReadContext readContext;
		/// <summary>
		/// Derived in Read from the new document's two hash factors and passed on to the body
		/// reader.
		/// </summary>
		private int paragraphCounter;
		private DocumentModel Document
		{
			get { return readContext.Document; }
		}
		private DocumentModel Read(Stream stream, string path, XmlLoadOptions options)
		{
			if (stream == null)
			{
				throw new ArgumentNullException("stream");
			}
			if (options == null)
			{
				throw new ArgumentNullException("options");
			}
			readContext = new WordMLReadContext(options);
			// The value is HashFactorA − HashFactorB − 130. Any negative result is replaced by
			// int.MaxValue.
			if ((paragraphCounter=Document.HashFactorA-Document.HashFactorB - 130)<0)
			{
				paragraphCounter = int.MaxValue;
			}
			// Defaults, so the body reader has definitions even if the file has no lists or styles
			// element. They are replaced when those elements are read.
			readContext.ListDefinitions = new WordMLListDefinitionsIn(readContext.Document.Styles.NoNum);
			readContext.StyleDefinitions = new WordMLStyleDefinitionsIn();
			// The callback receives the parsed root element. All reading happens inside it.
			XElement.Root(stream, wordDocument =>
			{
				if (wordDocument.Name != "wordDocument")
				{
					throw new InvalidOperationException(Messages.InvalidXmlElement("wordDocument", wordDocument.Name));
				}
				// Collected during the walk and applied afterwards, so sections created by the
				// body already exist.
				Color bgPictColor = Color.Empty;
				foreach (var rootItem in wordDocument.Elements)
				{
					switch (rootItem.Name)
					{
						case "fonts":
							Document.alternativeFontNames = ReadAlternativeFontNames(rootItem);
							break;
						case "DocumentProperties":
							ReadDocumentProperties(rootItem);
							break;
						case "lists":
							var lists = WordMLListsElementReader.Read(readContext, rootItem);
							if (lists != null)
							{
								readContext.ListDefinitions = lists;
							}
							break;
						case "styles":
							// Replaces the definitions unconditionally. Only a later styles
							// element would change them again.
							readContext.StyleDefinitions = WordMLStyleElementReader.Read(readContext, rootItem);
							break;
						case "docPr":
							this.ReadSettings(rootItem);
							break;
						case "body":
							// Receives the context and paragraphCounter as they are at this point
							// in the walk.
							WordMLDocumentReaderStrategy strategy = new WordMLDocumentReaderStrategy(readContext, paragraphCounter);
							strategy.Read(rootItem);
							break;
						case "bgPict":
							bgPictColor=ReadBackgroundColor(rootItem);
							break;
					}
				}
				if (!bgPictColor.IsEmpty)
				{
					var document = Document;
					// When the body produced no sections, one is added so the colour has a place
					// to go.
					if (document.Sections.Count==0)
					{
						document.Sections.Add(new Section(document));
					}
					document.Sections[0].PageSetup.PageColor = bgPictColor;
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

			foreach (var child in propertiesElement.Elements)
			{
				// Names that do not map to a built-in property come back null and are skipped.
				var builtInProperty = WordMLConvert.FromDocumentProperty(child.Name);
				if (builtInProperty != null)
				{
					var value = child.Content;
					// Empty content is skipped, so it never overwrites a value with an empty
					// string.
					if (!String.IsNullOrEmpty(value))
					{
						Document.DocumentProperties.BuiltIn[builtInProperty.Value] = value;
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

			foreach (var child in settingsElement.Elements)
			{
				switch (child.Name)
				{
					case "view":
						Document.ViewOptions.ViewType = WordMLConvert.FromViewType(child["val"]);
						break;
					case "zoom":
						// The converted fraction, with a default of 100, is scaled by 100 and
						// truncated. A result of 1.5 gives 150 and is kept. A result of 0.05 gives
						// 5 and is ignored, since only 10–500 is accepted.
						var zoom = (Int32)(WordMLConvert.FromPercent(child["percent"], 100)*100);
						if (zoom >= 10 && zoom <= 500)
						{
							Document.ViewOptions.Zoom = zoom;
						}
						break;
					case "mirrorMargins":
						// With a default of true, an element without a val attribute switches the
						// setting on. The later boolean cases work the same way.
						Document.Settings.MirrorPageMargins = child.AttributeAsBoolean("val", true);
						break;
					case "alignBordersAndEdges":
						Document.Settings.AlignParagraphAndTableBordersWithPageBorder = child.AttributeAsBoolean("val", true);
						break;
					case "bordersDontSurroundHeader":
						Document.Settings.PageBorderExcludesHeader = child.AttributeAsBoolean("val", true);
						break;
					case "bordersDontSurroundFooter":
						Document.Settings.PageBorderExcludesFooter = child.AttributeAsBoolean("val", true);
						break;
					case "gutterAtTop":
						Document.Settings.GutterAtTop = child.AttributeAsBoolean("val", true);
						break;
					case "attachedTemplate":
						Document.Settings.AttachedTemplate = child["val"];
						break;
					case "linkStyles":
						Document.Settings.UpdateStylesOnOpen = child.AttributeAsBoolean("val", true);
						break;
					case "trackRevisions":
						Document.Settings.TrackRevisions = child.AttributeAsBoolean("val", true);
						break;
					case "documentProtection":
						Document.Protection = ReadDocumentProtection(child);
						break;
					case "defaultTabStop":
						Document.Settings.DefaultTabStop = WordMLConvert.ToPoints(child["val"], LengthUnit.Twip);
						break;
					case "evenAndOddHeaders":
						readContext.EvenAndOddHeaders = child.AttributeAsBoolean("val", true);
						break;
					case "bookFoldRevPrinting":
						Document.Settings.BookFoldPrintingReverse = child.AttributeAsBoolean("val", true);
						break;
					case "bookFoldPrinting":
						Document.Settings.BookFoldPrinting = child.AttributeAsBoolean("val", true);
						break;
					case "bookFoldPrintingSheets":
						Document.Settings.BookFoldPrintingSheets = child.AttributeAsInt("val", 0);
						break;
					case "doNotShadeFormData":
						// Inverted: doNotShadeFormData being true turns form-field shading off.
						// doNotHyphenateCaps below is inverted the same way.
						Document.Settings.FormFieldShading = !child.AttributeAsBoolean("val", true);
						break;
					case "printTwoOnOne":
						Document.Settings.TwoPagesOnOne = child.AttributeAsBoolean("val", true);
						break;
					case "compat":
						ReadCompatibilitySettings(child);
						break;
					case "docVars":
						ReadDocumentVariables(child);
						break;
					case "autoHyphenation":
						Document.HyphenationOptions.AutoHyphenation = child.AttributeAsBoolean("val", true);
						break;
					case "consecutiveHyphenLimit":
						Document.HyphenationOptions.consecutiveHyphensLimit = child.AttributeAsInt("val", 0);
						break;
					case "hyphenationZone":
						Document.HyphenationOptions.hyphenationZone = WordMLConvert.ToPoints(child["val"], LengthUnit.Twip);
						break;
					case "doNotHyphenateCaps":
						Document.HyphenationOptions.HyphenateCaps = !child.AttributeAsBoolean("val", true);
						break;
				}
			}
		}

		private DocumentProtection ReadDocumentProtection(XElement documentProtection)
		{
			return new DocumentProtection
			{
				EnforceEditingRestriction = documentProtection.AttributeAsBoolean("enforcement", true),
				LimitFormatting = documentProtection.AttributeAsBoolean("formatting", false),
				EditingRestriction = WordMLConvert.ToEditingRestrictionType(documentProtection["edit"]),
				PasswordData = ReadDocumentProtectionPassword(documentProtection)
			};
		}

		/// <summary>
		/// Attribute names are compared with any "w:" prefix removed and stored under the bare
		/// name. The Password object is created only on the first recognised attribute, so the
		/// result is null when none is present.
		/// </summary>
		private DocumentProtection.Password ReadDocumentProtectionPassword(XElement documentProtection)
		{
			DocumentProtection.Password passwordData = null;
			foreach (var attribute in documentProtection.Attributes)
			{
				var cleanedKey = attribute.Key.StartsWith("w:", StringComparison.Ordinal) ? attribute.Key.Substring(2) : attribute.Key;
				switch (cleanedKey)
				{
					case "algIdExt":
					case "algIdExtSource":
					case "cryptAlgorithmClass":
					case "cryptAlgorithmType":
					case "cryptAlgorithmSid":
					case "cryptProvider":
					case "cryptProviderType":
					case "cryptProviderTypeExt":
					case "cryptProviderTypeExtSource":
					case "cryptSpinCount":
					case "hash":
					case "salt":
						(passwordData ?? (passwordData = new DocumentProtection.Password()))[cleanedKey] = attribute.Value;
						break;
				}
			}
			return passwordData;
		}

		private void ReadCompatibilitySettings(XElement compat)
		{
			foreach (var child in compat.Elements)
			{
				// Each compat child is re-parsed from its Xml before being checked. Only
				// doNotExpandShiftReturn is read.
				XElement.Root(child.Xml, item =>
				{
					switch (item.Name)
					{
						case "doNotExpandShiftReturn":
							Document.Settings.DoNotExpandShiftReturn = item.AttributeAsBoolean("val", true);
							break;
					}
				});
			}
		}

		private void ReadDocumentVariables(XElement docVars)
		{
			var target = Document.Variables;
			foreach (var item in docVars.Elements)
			{
				// A later variable with the same name overwrites the earlier one.
				target[item["name"]] = item["val"];
			}
		}

		/// <summary>
		/// Fills the document's default fonts from defaultFonts and builds a map from font name to
		/// its alternative names. Fonts without a name attribute are skipped. Each altName value is
		/// split on commas with empty parts dropped, so "Arial,,Helvetica" gives Arial and
		/// Helvetica. If a font has several altName children, the last one wins. An empty map is
		/// returned as null.
		/// </summary>
		private IDictionary<string, IEnumerable<string>> ReadAlternativeFontNames(XElement fontsElement)
		{
			if (fontsElement.Name != "fonts")
			{
				throw new InvalidOperationException(Messages.InvalidXmlElement("fonts", fontsElement.Name));
			}

			var alternativeFontNames = new Dictionary<string, IEnumerable<string>>();
			foreach (var fontElement in fontsElement.Elements)
			{
				if (fontElement.Name == "defaultFonts")
				{
					var defaultFonts = WordMLReaderHelper.ReadFonts(fontElement);
					if (defaultFonts != null)
					{
						// Written both to the document's default character format and to the
						// context, but only when ReadFonts returned something.
						readContext.Document.DefaultCharacterFormat.Data.Fonts = defaultFonts;
						readContext.DefaultFonts = defaultFonts;
					}
					continue;
				}
				var fontName = fontElement["name"];
				if (fontElement.Name == "font" && fontName != null)
				{
					foreach (var alternativeFontItem in fontElement.Elements)
					{
						var alternativeFontNameString = alternativeFontItem["val"];
						if (alternativeFontItem.Name == "altName" && alternativeFontNameString != null)
						{
							var alternativeFontNames_ = alternativeFontNameString.Split(new char[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
							alternativeFontNames[fontName] = alternativeFontNames_;
						}
					}
				}
			}
			return alternativeFontNames.Count > 0 ? alternativeFontNames : null;
		}

		private Color ReadBackgroundColor(XElement bgPict)
		{
			foreach (var item in bgPict.Elements)
			{
				if (item.Name=="background")
				{
					// Only the first background child is used. With none, Color.Empty is returned,
					// which Read treats as no colour.
					return WordMLConvert.ToColor(item["bgcolor"]);
				}
			}
			return Color.Empty;
		}

		internal static void ValidateLicense(DocumentModel documentModel)
		{
			// Throws a plain Exception when the free flag is set and both hash-factor conditions
			// hold. Read does not call this method.
			if (ComponentInfo.IsFree.Value && documentModel.HashFactorA - documentModel.HashFactorB + 20 != 170 && documentModel.HashFactorB <= documentModel.HashFactorA * 3 * 22)
			{
				throw new Exception("Lcnc");
			}
		}

		public static DocumentModel Load(Stream stream, string path, XmlLoadOptions options)
		{
			var reader = new WordMLReader();
			return reader.Read(stream, path, options);
		}
	}
}
