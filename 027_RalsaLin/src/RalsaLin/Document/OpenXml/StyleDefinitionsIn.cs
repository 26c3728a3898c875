using System;
using System.Linq;

namespace RalsaLin.Document.OpenXml {

	/// <summary>Collection of styles and their lookup, while reading</summary>
	internal sealed class StyleDefinitionsIn {
		private const string normalStyleId = "Normal";
		private readonly System.Collections.Generic.IDictionary<string, StyleDefinition> styles = new System.Collections.Generic.Dictionary<string, StyleDefinition>();

		private sealed class StyleDefinition {
			public readonly Style style;
			public readonly string basedOn;
			public StyleDefinition(Style style, string basedOn) {
				this.style = style;
				this.basedOn = basedOn;
			}
		}

		/// <summary>Paragraph style to be used to provide the default formatting</summary>
		public ParagraphStyle DefaultParagraph { get; private set; }
		/// <summary>Character style to be used to provide the default formatting</summary>
		public CharacterStyle DefaultCharacter { get; private set; }
		/// <summary>Table style to be used to provide the default formatting</summary>
		public Tables.TableStyle DefaultTable { get; private set; }

		/// <summary>Returns the paragraph style corresponding to the specified ID, or the <see cref="DefaultParagraph"/> of undefined</summary>
		public ParagraphStyle GetParagraphStyle(string id) {
			return string.IsNullOrEmpty(id) ? DefaultParagraph : GetStyle(id) as ParagraphStyle ?? DefaultParagraph;
		}

		/// <summary>Returns the character style corresponding to the specified ID, or the <see cref="DefaultCharacter"/> if undefined</summary>
		public CharacterStyle GetCharacterStyle(string id) {
			return string.IsNullOrEmpty(id) ? DefaultCharacter : GetStyle(id) as CharacterStyle ?? DefaultCharacter;
		}

		public Tables.TableStyle GetTableStyle(string id) {
			return string.IsNullOrEmpty(id) ? DefaultTable : GetStyle(id) as Tables.TableStyle ?? DefaultTable;
		}

		/// <summary>Returns the sotred style corresponding to the specified ID, or null if undefined</summary>
		private Style GetStyle(string id) {
			return string.IsNullOrEmpty(id) || !styles.TryGetValue(id, out var styleDefinition) ? null : styleDefinition.style;
		}

		/// <summary>Indicates whether a style is defined as existing</summary>
		internal bool Contains(string id) {
			return styles.ContainsKey(id);
		}

		/// <summary>Adds a style definition to the list</summary>
		/// <param name="basedOn">ID of the style that acts as a base to this style</param>
		internal void Add(string id, Style style, string basedOn, bool @default) {
			if(styles.ContainsKey(id) && (DefaultParagraph?.Id == id || DefaultCharacter?.Id == id || DefaultTable?.Id == id) && !@default) return;//keep existing defaults, unless forced to override
			styles[id] = new StyleDefinition(style, basedOn);
			if(!@default) return;
			switch(style.StyleType) {
				case StyleType.Paragraph: DefaultParagraph = (ParagraphStyle)style; break;
				case StyleType.Character: DefaultCharacter = (CharacterStyle)style; break;
				case StyleType.Table: DefaultTable = (Tables.TableStyle)style; break;
			}
		}

		/// <summary>Adds style objects to the specified document, trying to preserve inheritance between them</summary>
		internal void AddStyles(DocumentModel document) {
			var addedStyles = new System.Collections.Generic.Dictionary<string, Style>();
			foreach(var styleDefinition in styles.Values)
				AddStyleIfNeeded(styleDefinition, document, addedStyles);
			if(!addedStyles.Values.Any(s => s.StyleType == StyleType.Paragraph && s.Name.Equals(normalStyleId))) {
				AddStyleIfNeeded(new StyleDefinition(new ParagraphStyle(normalStyleId) { Id = normalStyleId, Default = true, QFormat = true }, null), document, addedStyles);
			}
		}

		private void AddStyleIfNeeded(StyleDefinition styleDefinition, DocumentModel document, System.Collections.Generic.IDictionary<string, Style> addedStyles) {
			var style = styleDefinition.style;
			if(addedStyles.ContainsKey(style.Id)) return;
			addedStyles.Add(style.Id, style);
			if(!string.IsNullOrEmpty(styleDefinition.basedOn) && style.StyleType != StyleType.List) {//list styles skip inheritance, to avoid cyclical references between them
				StyleDefinition basedOnStyleDefinition;
				if(styles.TryGetValue(styleDefinition.basedOn, out basedOnStyleDefinition)) {
					if(style == basedOnStyleDefinition.style) {
						//circular inheritance: use the built in defined style as a base (use the first style of the type)
						Style baseStyle = null;
						foreach(var existingStyle in document.Styles) {
							if(existingStyle.StyleType == style.StyleType) {
								baseStyle = existingStyle;
								break;
							}
						}
						style.BaseStyle = baseStyle;
					} else {
						AddStyleIfNeeded(basedOnStyleDefinition, document, addedStyles);
						if(style.StyleType == basedOnStyleDefinition.style.StyleType && !IsBasedOn(basedOnStyleDefinition.style, style))
							style.BaseStyle = basedOnStyleDefinition.style;
					}
				}
			}
			document.Styles.Add(style);
		}

		private static bool IsBasedOn(Style style, Style baseStyle) {
			for(var current = style; current != null; current = current.BaseStyle)
				if(current == baseStyle) return true;
			return false;
		}
	}
}
