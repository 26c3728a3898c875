/*
 * Reads the styles part of a WordprocessingML document into the document model.
 * WordMLStyleElementReader.Read walks each style element and builds a paragraph, character, list
 * or table style from its child properties. It registers that style in a WordMLStyleDefinitionsIn,
 * keyed by styleId, together with its basedOn id and default flag. Once every element is read,
 * AddStyles puts the collected styles into document.Styles, adding parents before children. The
 * reader then pushes the defaults into the format cache, the list definitions and the document's
 * default formats. The definitions object is returned so callers can look styles up by id, falling
 * back to the defaults.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Office.OpenXml.Xml;
using RalsaLin.Office.Document.OpenXml.Preservation;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.WordML.Conversion;

namespace RalsaLin.Office.Document.WordML
{
	internal sealed class WordMLStyleDefinitionsIn
	{
		/// <summary>
		/// Keyed by styleId. A later definition with the same id replaces the earlier one unless
		/// Add refuses it.
		/// </summary>
		private readonly IDictionary<string, StyleDefinition> styles
			= new Dictionary<string, StyleDefinition>();

		public ParagraphStyle DefaultParagraph { get; private set; }

		public CharacterStyle DefaultCharacter { get; private set; }

		public TableStyle DefaultTable { get; private set; }

		/// <summary>
		/// Falls back to DefaultParagraph when id is null, empty or unknown, or when it names a
		/// style of another type. For example, the id of a character style yields DefaultParagraph,
		/// which itself is null if no default paragraph style was read.
		/// </summary>
		public ParagraphStyle GetParagraphStyle(string id)
		{
			return string.IsNullOrEmpty(id)
				? DefaultParagraph
				: GetStyle(id) as ParagraphStyle ?? DefaultParagraph;
		}

		public CharacterStyle GetCharacterStyle(string id)
		{
			return string.IsNullOrEmpty(id)
				? DefaultCharacter
				: GetStyle(id) as CharacterStyle ?? DefaultCharacter;
		}

		public TableStyle GetTableStyle(string id)
		{
			return string.IsNullOrEmpty(id)
				? DefaultTable
				: GetStyle(id) as TableStyle ?? DefaultTable;
		}

		private Style GetStyle(string id)
		{
			if (string.IsNullOrEmpty(id))
				return null;
			StyleDefinition style;
			return styles.TryGetValue(id, out style) ? style.style : null;
		}

		internal bool Contains(string id)
		{
			return styles.ContainsKey(id);
		}

		/// <summary>
		/// A repeated id that belongs to a current default is dropped unless the new definition is
		/// also a default, so a later non-default element cannot replace a default style. Any other
		/// repeat overwrites the entry. A default becomes the default of its type, and a later
		/// default of the same type wins; list styles are stored but never become a default here.
		/// </summary>
		internal void Add(string id, Style style, string basedOn, bool @default)
		{
			if (styles.ContainsKey(id) && ((DefaultParagraph != null && DefaultParagraph.Id == id)
				|| (DefaultCharacter != null && DefaultCharacter.Id == id)
				|| (DefaultTable != null && DefaultTable.Id == id)))
			{
				if (!@default)
					return;
			}

			styles[id] = new StyleDefinition(style, basedOn);

			if (!@default)
				return;

			// The casts depend on StyleType matching the style's class; a mismatch throws
			// InvalidCastException.
			switch (style.StyleType)
			{
				case StyleType.Paragraph:
					DefaultParagraph = (ParagraphStyle) style;
					break;
				case StyleType.Character:
					DefaultCharacter = (CharacterStyle) style;
					break;
				case StyleType.Table:
					DefaultTable = (TableStyle) style;
					break;
			}
		}

		/// <summary>
		/// addedStyles serves as a visited set keyed by Id. A parent reached through several
		/// children, or already added through one of them, is therefore put into document.Styles
		/// only once.
		/// </summary>
		internal void AddStyles(DocumentModel document)
		{
			// added styles to avoid adding a same same referenced by multiple styles
			var addedStyles = new Dictionary<string, Style>();

			foreach (var styleDefinition in styles.Values)
			{
				AddStyleIfNeeded(styleDefinition, document, addedStyles);
			}

			// The check is on Name with case-sensitive Equals, not on Id. If some added style
			// already has the id Normal, AddStyleIfNeeded skips this new style. DefaultParagraph
			// is left unchanged either way.
			const string normalStyleId = "Normal";
			if (!addedStyles.Values.Any(s => s.StyleType == StyleType.Paragraph && s.Name.Equals(normalStyleId)))
			{
				var normalStyle = new ParagraphStyle(normalStyleId)
					{
						Id = normalStyleId,
						Default = true,
						QFormat = true
					};
				AddStyleIfNeeded(new StyleDefinition(normalStyle, null), document, addedStyles);
			}
		}

		/// <summary>
		/// The style is marked as added before its parent is visited, so a basedOn cycle ends. For
		/// example, with A based on B and B based on A: A is marked, B is visited, B finds A
		/// already marked and is added, and then A is added.
		/// </summary>
		private void AddStyleIfNeeded(StyleDefinition styleDefinition, DocumentModel document,
			IDictionary<string, Style> addedStyles)
		{
			var style = styleDefinition.style;
			if (addedStyles.ContainsKey(style.Id))
				return;

			addedStyles.Add(style.Id, style);

			StyleDefinition parentStyle;
			// List styles never get a base here. A basedOn id that names no registered style is
			// ignored, and BaseStyle is left as it was.
			if (!string.IsNullOrEmpty(styleDefinition.basedOn)
				&& style.StyleType != StyleType.List && styles.TryGetValue(styleDefinition.basedOn, out parentStyle))
			{
				// A style whose basedOn resolves to itself gets as its base the first style of the
				// same type already in document.Styles, or null when there is none.
				if (ReferenceEquals(style, parentStyle.style))
				{
					Style baseStyle = null;
					foreach (var existingStyle in document.Styles)
					{
						if (existingStyle.StyleType != style.StyleType)
							continue;
						baseStyle = existingStyle;
						break;
					}

					style.BaseStyle = baseStyle;
				}
				else
				{
					AddStyleIfNeeded(parentStyle, document, addedStyles);
					// The parent is always added first, but it is linked as the base only when its
					// type matches. For example, a paragraph style based on a character style
					// keeps no base.
					if (style.StyleType == parentStyle.style.StyleType)
					{
						style.BaseStyle = parentStyle.style;
					}
				}
			}

			document.Styles.Add(style);
		}

		/// <summary>
		/// Keeps the raw basedOn id until AddStyles resolves it, so a child may appear in the XML
		/// before its parent.
		/// </summary>
		private sealed class StyleDefinition
		{
			public readonly Style style;
			public readonly string basedOn;

			public StyleDefinition(Style style, string basedOn)
			{
				this.style = style;
				this.basedOn = basedOn;
			}
		}
	}

	internal sealed class WordMLStyleElementReader
	{
		private readonly WordMLStyleDefinitionsIn styleDefinitions = new WordMLStyleDefinitionsIn();
		private readonly WordMLReadContext readContext;

		/// <summary>
		/// A null Tag gives null here; a Tag of any other type makes the cast throw.
		/// </summary>
		private DocumentPreservationData DocumentPreservationData
		{
			get { return (DocumentPreservationData)readContext.Document.Tag; }
		}

		/// <summary>
		/// Each call uses a fresh reader and a fresh definitions set, so nothing carries over
		/// between calls.
		/// </summary>
		public static WordMLStyleDefinitionsIn Read(WordMLReadContext readContext, XElement styleElement)
		{
			var reader = new WordMLStyleElementReader(readContext);

			reader.ReadStyleDefinitions(styleElement);

			return reader.styleDefinitions;
		}

		private WordMLStyleElementReader(WordMLReadContext readContext)
		{
			this.readContext = readContext;
		}

		/// <summary>
		/// Throws unless the root is named styles. latentStyles is kept only as raw XML, and only
		/// when preservation data exists. AddStyles has to run before the format cache and
		/// ListDefinitions.SetStyles are fed, so that they see the complete style collection.
		/// </summary>
		private void ReadStyleDefinitions(XElement styles)
		{
			if (styles.Name != "styles")
				throw new InvalidOperationException(Messages.InvalidXmlElement("styles", styles.Name));

			foreach (var child in styles.Elements)
			{
				switch (child.Name)
				{
					case "latentStyles":
						var preservationData = DocumentPreservationData;
						if (preservationData == null)
							break;
						preservationData.PreservedLatentStyles = child.Xml;
						break;
					case "style":
						ReadStyleDefinition(child);
						break;
				}
			}

			styleDefinitions.AddStyles(readContext.Document);

			readContext.Document.FormatCache.SetDefaultCharacterStyle(styleDefinitions.DefaultCharacter);
			readContext.Document.FormatCache.SetDefaultParagraphStyle(styleDefinitions.DefaultParagraph);
			readContext.Document.FormatCache.SetDefaultTableStyle(styleDefinitions.DefaultTable);

			readContext.ListDefinitions.SetStyles(readContext.Document.Styles);

			// The paragraph default is a clone of the style's data. DefaultFonts is written into
			// the style's own character data before that data is cloned, so both the style and the
			// document default carry those fonts.
			if (styleDefinitions.DefaultParagraph != null)
			{
				readContext.Document.DefaultParagraphFormat
					= new ParagraphFormat(styleDefinitions.DefaultParagraph.ParagraphFormat.Data.Clone());
				if (readContext.DefaultFonts != null)
				{
					styleDefinitions.DefaultParagraph.CharacterFormat.Data.Fonts = readContext.DefaultFonts;
				}

				readContext.Document.DefaultCharacterFormat
					= new CharacterFormat(styleDefinitions.DefaultParagraph.CharacterFormat.Data.Clone());
			}
			else
			{
				// Without a default paragraph style, the document gets SpaceAfter 8 and 1.08
				// multiple line spacing, and DefaultCharacterFormat is not touched.
				readContext.Document.DefaultParagraphFormat = new ParagraphFormat(
					new ParagraphFormatData
						{
							SpaceAfter = 8,
							LineSpacing = 1.08,
							LineSpacingRule = LineSpacingRule.Multiple
						});
			}
		}

		/// <summary>
		/// Elements without a styleId are dropped. Unknown children are ignored. A repeated child
		/// overwrites the earlier value, except tblStylePr, whose entries accumulate in document
		/// order.
		/// </summary>
		private void ReadStyleDefinition(XElement styleElement)
		{
			var styleId = styleElement["styleId"];

			if (string.IsNullOrEmpty(styleId))
				return;

			var styleType = WordMLConvert.ToStyleType(styleElement["type"]);
			string name = null, aliases = null, basedOn = null, next = null, link = null;
			// A missing default attribute reads as false, while semiHidden stays null unless its
			// element is present.
			bool? @default = styleElement.AttributeAsBoolean("default", false), semiHidden = null;
			int? listLevelNumber = null, listId = null;
			ParagraphFormatData paragraphFormatData = null;
			CharacterFormatData characterFormatData = null;
			TableFormat tableFormat = null;
			TableRowFormat tableRowFormat = null;
			TableCellFormat tableCellFormat = null;
			IList<TableStyleFormat> conditionalFormats = null;

			foreach (var child in styleElement.Elements)
			{
				switch (child.Name)
				{
					case "name":
						name = child["val"];
						break;
					case "aliases":
						aliases = child["val"];
						break;
					case "basedOn":
						basedOn = child["val"];
						break;
					case "next":
						next = child["val"];
						break;
					case "link":
						link = child["val"];
						break;
					case "semiHidden":
						// A semiHidden element without a val attribute counts as true.
						semiHidden = child.GetAttribute<bool>("val") ?? true;
						break;
					case "pPr":
						// The list level and list id come out of pPr. Paragraph styles use both,
						// and list styles use the list id.
						paragraphFormatData = WordMLReaderHelper.ReadParagraphFormatData(child, out listLevelNumber, out listId);
						break;
					case "rPr":
						characterFormatData = WordMLReaderHelper.ReadCharacterFormatData(child);
						break;
					case "tblPr":
						tableFormat = WordMLReaderHelper.ReadTableFormat(child, true);
						break;
					case "trPr":
						tableRowFormat = WordMLReaderHelper.ReadTableRowFormat(child);
						break;
					case "tcPr":
						tableCellFormat = WordMLReaderHelper.ReadTableCellFormat(child);
						break;
					case "tblStylePr":
						if (conditionalFormats == null)
						{
							conditionalFormats = new List<TableStyleFormat>();
						}

						conditionalFormats.Add(WordMLReaderHelper.ReadStyleConditionalTableFormattingProperties(child));
						break;
				}
			}

			// The name falls back to styleId, so a style without a name element is named after its
			// id.
			var styleName = string.IsNullOrEmpty(name) ? styleId : name;
			Style style = null;
			switch (styleType)
			{
				case StyleType.Paragraph:
					style = CreateParagraphStyle(styleName, paragraphFormatData, characterFormatData, listLevelNumber, listId);
					break;
				case StyleType.Character:
					style = CreateCharacterStyle(styleName, characterFormatData);
					break;
				case StyleType.List:
					WordMLReader.ValidateLicense(readContext.Document);
					style = CreateListStyle(styleName, styleId, @default, listId);
					break;
				case StyleType.Table:
					style = CreateTableStyle(styleName, paragraphFormatData, characterFormatData,
						tableFormat, tableRowFormat, tableCellFormat, conditionalFormats);
					break;
			}

			style.Id = styleId;
			style.Default = @default ?? false;
			style.Aliases = aliases;
			style.Next = next;
			style.Link = link;
			style.SemiHidden = semiHidden;
			// UnhideWhenUsed is set to true for every style read, whatever the markup says.
			style.UnhideWhenUsed = true;

			styleDefinitions.Add(styleId, style, basedOn, @default ?? false);
		}

		private Style CreateParagraphStyle(string name, ParagraphFormatData paragraphFormatData,
			CharacterFormatData characterFormatData, int? listLevelNumber, int? listId)
		{
			var style = new ParagraphStyle(name);

			if (paragraphFormatData != null)
			{
				style.ParagraphFormat = new ParagraphFormat(paragraphFormatData);
			}
			if (characterFormatData != null)
			{
				style.CharacterFormat = new CharacterFormat(characterFormatData);
			}
			// When pPr gives a level but no list id, StyleInstance is set to null. A level outside
			// 0 to 8, for example 9, leaves ListLevelNumber as it was.
			if (listId != null || listLevelNumber != null)
			{
				var listFormat = style.ListFormat;
				listFormat.StyleInstance = listId != null ? readContext.ListDefinitions.GetList(listId.Value) : null;
				if (listLevelNumber != null && listLevelNumber >= 0 && listLevelNumber <= 8)
				{
					listFormat.ListLevelNumber = listLevelNumber.Value;
				}
			}
			return style;
		}

		private Style CreateCharacterStyle(string name, CharacterFormatData characterFormatData)
		{
			var style = new CharacterStyle(name);
			if (characterFormatData != null)
			{
				style.CharacterFormat = new CharacterFormat(characterFormatData);
			}
			return style;
		}

		/// <summary>
		/// Reuses the ListStyle of the referenced list definition. For a default list style with no
		/// list id, it reuses the document's NoList style instead. A new ListStyle is created when
		/// nothing is found, or when the found style already carries a name other than this
		/// styleId. For example, a style named L1 found for styleId L2 is not reused. The chosen
		/// style is then renamed to name.
		/// </summary>
		private Style CreateListStyle(string name, string id, bool? @default, int? listId)
		{
			ListStyle style = null;
			if (listId != null)
			{
				var listDefinition = readContext.ListDefinitions.GetList(listId.Value);
				style = listDefinition != null ? listDefinition.style : null;
			}
			else if (@default == true)
			{
				style = readContext.Document.Styles.NoList;
			}

			if (style == null || (style.Name != null && style.Name != id))
				style = new ListStyle();
			style.Name = name;
			return style;
		}

		private Style CreateTableStyle(string styleName,
			ParagraphFormatData paragraphFormatData, CharacterFormatData characterFormatData,
			TableFormat tableFormat, TableRowFormat tableRowFormat, TableCellFormat tableCellFormat,
			IList<TableStyleFormat> conditionalFormats)
		{
			var style = new TableStyle(styleName);
			if (paragraphFormatData != null)
			{
				style.ParagraphFormat = new ParagraphFormat(paragraphFormatData);
			}
			if (characterFormatData != null)
			{
				style.CharacterFormat = new CharacterFormat(characterFormatData);
			}
			if (tableFormat != null)
			{
				style.TableFormat = tableFormat;
			}
			if (tableRowFormat != null)
			{
				style.RowFormat = tableRowFormat;
			}
			if (tableCellFormat != null)
			{
				style.CellFormat = tableCellFormat;
			}
			// Conditional formats are appended in the order their tblStylePr elements appeared.
			if (conditionalFormats != null)
			{
				foreach (var tableStyleFormat in conditionalFormats)
				{
					style.ConditionalFormats.Add(tableStyleFormat);
				}
			}
			return style;
		}
	}
}
