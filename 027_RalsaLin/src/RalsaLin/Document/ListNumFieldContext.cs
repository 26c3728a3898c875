/*
 * Supplies the numbering definitions that list-numbering fields name in their argument. Three
 * built-in nine-level definitions are created on first use, all on one list style bound to the
 * document, and cached for the life of the context. The names of the document's list styles are
 * gathered into a lookup once, on the first request for a name that is not built in.
 * GetNumberingDefinition routes an argument to one of these cached definitions.
 */
using System.Collections.Generic;
using RalsaLin.Document.StyleImplementation;

namespace RalsaLin.Document;

internal sealed class ListNumFieldContext
{
	private readonly DocumentModel document;
	private ListStyle? defaultListStyle;
	private ListStyleInstance? numberDefault;
	private ListStyleInstance? outlineDefault;
	private ListStyleInstance? legalDefault;
	private Dictionary<string, ListStyleInstance>? documentNamedListStyles;

	internal ListNumFieldContext(DocumentModel document)
	{
		this.document = document;
	}

	private ListStyle DefaultListStyle
	{
		get
		{
			// ListNumField reads the document from the definition's style, so this style is bound
			// to the document before any built-in definition uses it.
			if (defaultListStyle is null)
			{
				defaultListStyle = new ListStyle(ListTemplateType.None);
				defaultListStyle.SetDocument(document, false, false);
			}

			return defaultListStyle;
		}
	}

	private ListStyleInstance NumberDefault
	{
		get
		{
			if (numberDefault is null)
			{
				var listStyleInstance = new ListStyleInstance(DefaultListStyle);
				// Number default: levels cycle decimal, lower letter, lower roman, with ")" for
				// levels 0 to 2, parentheses for 3 to 5 and "." for 6 to 8; for example level 4 is
				// lower letter with "(%5)".
				listStyleInstance.lvlOverride[0] = new ListLevelOverride { lvl = new ListLevelFormatData { NumFmt = NumberStyle.Decimal, LvlText = "%1)" } };
				listStyleInstance.lvlOverride[1] = new ListLevelOverride { lvl = new ListLevelFormatData { NumFmt = NumberStyle.LowerLetter, LvlText = "%2)" } };
				listStyleInstance.lvlOverride[2] = new ListLevelOverride { lvl = new ListLevelFormatData { NumFmt = NumberStyle.LowerRoman, LvlText = "%3)" } };
				listStyleInstance.lvlOverride[3] = new ListLevelOverride { lvl = new ListLevelFormatData { NumFmt = NumberStyle.Decimal, LvlText = "(%4)" } };
				listStyleInstance.lvlOverride[4] = new ListLevelOverride { lvl = new ListLevelFormatData { NumFmt = NumberStyle.LowerLetter, LvlText = "(%5)" } };
				listStyleInstance.lvlOverride[5] = new ListLevelOverride { lvl = new ListLevelFormatData { NumFmt = NumberStyle.LowerRoman, LvlText = "(%6)" } };
				listStyleInstance.lvlOverride[6] = new ListLevelOverride { lvl = new ListLevelFormatData { NumFmt = NumberStyle.Decimal, LvlText = "%7." } };
				listStyleInstance.lvlOverride[7] = new ListLevelOverride { lvl = new ListLevelFormatData { NumFmt = NumberStyle.LowerLetter, LvlText = "%8." } };
				listStyleInstance.lvlOverride[8] = new ListLevelOverride { lvl = new ListLevelFormatData { NumFmt = NumberStyle.LowerRoman, LvlText = "%9." } };
				numberDefault = listStyleInstance;
			}

			return numberDefault;
		}
	}

	private ListStyleInstance OutlineDefault
	{
		get
		{
			if (outlineDefault is null)
			{
				var listStyleInstance = new ListStyleInstance(DefaultListStyle);
				// Outline default: upper roman and upper letter on the two top levels, decimal on
				// level 2, then letters and roman numerals with ")" or parentheses below.
				listStyleInstance.lvlOverride[0] = new ListLevelOverride { lvl = new ListLevelFormatData { NumFmt = NumberStyle.UpperRoman, LvlText = "%1." } };
				listStyleInstance.lvlOverride[1] = new ListLevelOverride { lvl = new ListLevelFormatData { NumFmt = NumberStyle.UpperLetter, LvlText = "%2." } };
				listStyleInstance.lvlOverride[2] = new ListLevelOverride { lvl = new ListLevelFormatData { NumFmt = NumberStyle.Decimal, LvlText = "%3." } };
				listStyleInstance.lvlOverride[3] = new ListLevelOverride { lvl = new ListLevelFormatData { NumFmt = NumberStyle.LowerLetter, LvlText = "%4)" } };
				listStyleInstance.lvlOverride[4] = new ListLevelOverride { lvl = new ListLevelFormatData { NumFmt = NumberStyle.Decimal, LvlText = "(%5)" } };
				listStyleInstance.lvlOverride[5] = new ListLevelOverride { lvl = new ListLevelFormatData { NumFmt = NumberStyle.LowerLetter, LvlText = "(%6)" } };
				listStyleInstance.lvlOverride[6] = new ListLevelOverride { lvl = new ListLevelFormatData { NumFmt = NumberStyle.LowerRoman, LvlText = "(%7)" } };
				listStyleInstance.lvlOverride[7] = new ListLevelOverride { lvl = new ListLevelFormatData { NumFmt = NumberStyle.LowerLetter, LvlText = "(%8)" } };
				listStyleInstance.lvlOverride[8] = new ListLevelOverride { lvl = new ListLevelFormatData { NumFmt = NumberStyle.LowerRoman, LvlText = "(%9)" } };
				outlineDefault = listStyleInstance;
			}

			return outlineDefault;
		}
	}

	private ListStyleInstance LegalDefault
	{
		get
		{
			if (legalDefault is null)
			{
				var listStyleInstance = new ListStyleInstance(DefaultListStyle);
				// Legal default: every level is decimal and its text chains all placeholders from
				// %1 to its own, so level 2 uses "%1.%2.%3.", joining the numbers of levels 0, 1
				// and 2 with dots.
				listStyleInstance.lvlOverride[0] = new ListLevelOverride { lvl = new ListLevelFormatData { NumFmt = NumberStyle.Decimal, LvlText = "%1." } };
				listStyleInstance.lvlOverride[1] = new ListLevelOverride { lvl = new ListLevelFormatData { NumFmt = NumberStyle.Decimal, LvlText = "%1.%2." } };
				listStyleInstance.lvlOverride[2] = new ListLevelOverride { lvl = new ListLevelFormatData { NumFmt = NumberStyle.Decimal, LvlText = "%1.%2.%3." } };
				listStyleInstance.lvlOverride[3] = new ListLevelOverride { lvl = new ListLevelFormatData { NumFmt = NumberStyle.Decimal, LvlText = "%1.%2.%3.%4." } };
				listStyleInstance.lvlOverride[4] = new ListLevelOverride { lvl = new ListLevelFormatData { NumFmt = NumberStyle.Decimal, LvlText = "%1.%2.%3.%4.%5." } };
				listStyleInstance.lvlOverride[5] = new ListLevelOverride { lvl = new ListLevelFormatData { NumFmt = NumberStyle.Decimal, LvlText = "%1.%2.%3.%4.%5.%6." } };
				listStyleInstance.lvlOverride[6] = new ListLevelOverride { lvl = new ListLevelFormatData { NumFmt = NumberStyle.Decimal, LvlText = "%1.%2.%3.%4.%5.%6.%7." } };
				listStyleInstance.lvlOverride[7] = new ListLevelOverride { lvl = new ListLevelFormatData { NumFmt = NumberStyle.Decimal, LvlText = "%1.%2.%3.%4.%5.%6.%7.%8." } };
				listStyleInstance.lvlOverride[8] = new ListLevelOverride { lvl = new ListLevelFormatData { NumFmt = NumberStyle.Decimal, LvlText = "%1.%2.%3.%4.%5.%6.%7.%8.%9." } };
				legalDefault = listStyleInstance;
			}

			return legalDefault;
		}
	}

	private Dictionary<string, ListStyleInstance> DocumentNamedListStyles
	{
		get
		{
			if (documentNamedListStyles is null)
			{
				documentNamedListStyles = new Dictionary<string, ListStyleInstance>();

				// Built only once, so list styles added to the document after the first lookup are
				// not found.
				foreach (var style in document.Styles)
				{
					if (style.StyleType is StyleType.List)
					{
						var listStyle = (ListStyle)style;
						var listName = listStyle.ListName;
						// Styles without a list name are skipped, and when two list styles share a
						// name the first one met in document.Styles wins.
						if (listName != null && !documentNamedListStyles.ContainsKey(listName))
						{
							documentNamedListStyles.Add(listName, new ListStyleInstance(listStyle));
						}
					}
				}
			}

			return documentNamedListStyles;
		}
	}

	/// <summary>
	/// The same cached instance that GetNumberingDefinition returns for "NumberDefault".
	/// </summary>
	public ListStyleInstance DefaultNumberingDefinition => NumberDefault;

	public ListStyleInstance? GetNumberingDefinition(string? fieldArgument)
	{
		// Matching is case-sensitive in both the switch and the dictionary's default comparer; the
		// three built-in names are tested first, so a document list style with one of those names
		// is never returned, and null or an unknown name yields null.
		return fieldArgument switch
		{
			null => null,
			"NumberDefault" => NumberDefault,
			"OutlineDefault" => OutlineDefault,
			"LegalDefault" => LegalDefault,
			_ => DocumentNamedListStyles.TryGetValue(fieldArgument, out var namedStyle) ? namedStyle : null
		};
	}
}
