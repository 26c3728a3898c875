/*
 * Works out the computed style of an HTML element from built-in tag defaults, table column markup,
 * document stylesheets and the element's inline style. The constructor collects rules from the
 * document head's `style` elements and stylesheet `link` elements whose `media` attribute is
 * accepted. `ReadStyle` gathers the inline declarations and every matching rule into a list
 * ordered by selector specificity. It then starts from a cached or freshly built default style and
 * feeds each property through `ReadProperty` in list order. `ReadProperty` expands shorthands
 * through the style utility classes and stores the rest directly. `Save` writes the collected
 * rules back out as CSS text.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using System.Linq;
using System.Text;
using RalsaLin.Collections;
using RalsaLin.Html.Internal;
using RalsaLin.Html.Selectors;

namespace RalsaLin.Html.Style
{
	internal sealed class StyleContext
	{
		/// <summary>
		/// Shared empty result returned by the rule readers when a `style` element or linked sheet
		/// yields nothing, so callers can always iterate the result.
		/// </summary>
		private static readonly CssRuleBase[] nullArray = new CssRuleBase[0];

		/// <summary>
		/// Instance built through the private constructor, so it holds no rules and only built-in
		/// defaults and inline styles can apply through it.
		/// </summary>
		public static readonly StyleContext Default = new StyleContext();
		/// <summary>
		/// Rules in the order they were found in the head; `MatchRules` walks them in this order.
		/// </summary>
		private readonly CssRuleBaseCollection rules;

		/// <summary>
		/// Single property instances reused across several entries of the defaults table below.
		/// </summary>
		private static readonly CssProperty DisplayNone = new CssProperty("display", "none");
		private static readonly CssProperty DisplayBlock = new CssProperty("display", "block");
		private static readonly CssProperty FontStyleItalic = new CssProperty("font-style", "italic");
		private static readonly CssProperty FontWeightBold = new CssProperty("font-weight", "bold");
		private static readonly CssProperty MarginLeftZero = new CssProperty("margin-left", "0");
		private static readonly CssProperty MarginRightZero = new CssProperty("margin-right", "0");
		private static readonly CssProperty FontMonospace = new CssProperty("font-family", "monospace");
		private static readonly CssProperty FontSizeSmaller = new CssProperty("font-size", "smaller");
		private static readonly CssProperty TextUnderline = new CssProperty("text-decoration", "underline");
		private static readonly CssProperty TextStrikethrough = new CssProperty("text-decoration", "line-through");

		private static readonly CssProperty[] FontSizeSmallerCollection = { FontSizeSmaller };
		private static readonly CssProperty[] DisplayNoneCollection = { DisplayNone };
		private static readonly CssProperty[] DisplayBlockCollection = { DisplayBlock };
		private static readonly CssProperty[] FontStyleItalicCollection = { FontStyleItalic };
		private static readonly CssProperty[] FontMonospaceCollection = { FontMonospace };
		private static readonly CssProperty[] FontWeightBoldCollection = { FontWeightBold };
		private static readonly CssProperty[] TextUnderlineCollection = { TextUnderline };

		/// <summary>
		/// Used for both `blockquote` and `figure`, so both tags get the same block display and
		/// 1em/40px margins.
		/// </summary>
		private static readonly CssProperty[] BlockQuoteCollection =
		{
			DisplayBlock,
			new CssProperty("margin-top", "1em"),
			new CssProperty("margin-bottom", "1em"),
			new CssProperty("margin-left", "40px"),
			new CssProperty("margin-right", "40px")
		};

		private static readonly CssProperty[] TextLineThroughCollection = { new CssProperty("text-decoration", "line-through") };
		private static readonly CssProperty[] DisplayInlineCollection = { new CssProperty("display", "inline") };

		/// <summary>
		/// Tag lookup in this table ignores case because `CreateDefaults` builds it with an ordinal
		/// ignore-case comparer.
		/// </summary>
		private static readonly RalsaLin.Collections.ReadOnlyDictionary<string, CssProperty[]> defaults =
			new RalsaLin.Collections.ReadOnlyDictionary<string, CssProperty[]>(CreateDefaults());

		/// <summary>
		/// Each call wraps the same underlying list in a new read-only view; it does not copy the
		/// rules.
		/// </summary>
		public ReadOnlyCollection<CssRuleBase> Rules
		{
			get { return new ReadOnlyCollection<CssRuleBase>(rules); }
		}

		/// <summary>
		/// Keyed by the element's parent node together with its tag name; on a hit `ReadStyle`
		/// clones the stored style for the element instead of rebuilding defaults and column
		/// styles.
		/// </summary>
		private readonly Dictionary<Tuple<HtmlNode, string>, HtmlElementStyle> cachedDefaultStyles =
			new Dictionary<Tuple<HtmlNode, string>, HtmlElementStyle>();

		private StyleContext()
		{
			rules = new CssRuleBaseCollection();
		}

		/// <summary>
		/// Requires the document to have a head; rules from later `style` or `link` elements are
		/// appended after earlier ones.
		/// </summary>
		public StyleContext(HtmlDocument document)
			: this()
		{
			// Only direct element children of the head are examined, so stylesheets placed in the
			// body or nested deeper are not collected.
			foreach (HtmlElement head in document.Head.Nodes.GetElements())
			{
				switch (head.TagName)
				{
					case "style":
					{
						// A `style` element contributes nothing unless its `media` attribute is
						// empty, `all`, or equal to the document's media type.
						if (IsMediaTypeSupported(head))
						{
							foreach (CssRuleBase rule in GetStyleRules(head))
							{
								rules.Add(rule);
							}
						}

						break;
					}
					case "link":
					{
						// Both checks must pass, so a stylesheet link for another media type is
						// never resolved or read.
						if (IsCssLink(head) && IsMediaTypeSupported(head))
						{
							foreach (CssRuleBase rule in GetLinkRules(head))
							{
								rules.Add(rule);
							}
						}

						break;
					}
				}
			}
		}

		/// <summary>
		/// Returns the built-in per-tag declarations that `ReadStyle` applies first, flagged as
		/// default values.
		/// </summary>
		private static Dictionary<string, CssProperty[]> CreateDefaults()
		{
			return new Dictionary<string, CssProperty[]>(StringComparer.OrdinalIgnoreCase)
			{
				{ "a", new[] { new CssProperty("color", "#0000EE"), TextUnderline } },
				{ "address", new[] { DisplayBlock, FontStyleItalic } },
				{ "area", DisplayNoneCollection },
				{ "article", DisplayBlockCollection },
				{ "aside", DisplayBlockCollection },
				{ "b", FontWeightBoldCollection },
				{ "bdo", new[] { new CssProperty("unicode-bidi", "bidi-override") } },
				{ "blockquote", BlockQuoteCollection },
				{ "body", new[] { DisplayBlock, new CssProperty("margin", "8px") } },
				{ "caption", new[] { new CssProperty("display", "table-caption"), new CssProperty("text-align", "center") } },
				{ "center", new[] { new CssProperty("text-align", "center") } },
				{ "cite", FontStyleItalicCollection },
				{ "code", FontMonospaceCollection },
				{ "col", new[] { new CssProperty("display", "table-column") } },
				{ "colgroup", new[] { new CssProperty("display", "table-column-group") } },
				{ "datalist", DisplayNoneCollection },
				{ "dd", new[] { DisplayBlock, new CssProperty("margin-left", "40px") } },
				{ "del", TextLineThroughCollection },
				{ "details", DisplayBlockCollection },
				{ "dfn", FontStyleItalicCollection },
				{ "div", DisplayBlockCollection },
				{
					"dl", new[]
					{
						DisplayBlock, new CssProperty("margin-top", "1em"), new CssProperty("margin-bottom", "1em"),
						MarginLeftZero, MarginRightZero
					}
				},
				{ "dt", DisplayBlockCollection },
				{ "em", FontStyleItalicCollection },
				{
					"fieldset", new[]
					{
						DisplayBlock, new CssProperty("margin-left", "2px"), new CssProperty("margin-right", "2px"),
						new CssProperty("padding-top", "0.35em"), new CssProperty("padding-bottom", "0.625em"),
						new CssProperty("padding-left", "0.75em"), new CssProperty("padding-right", "0.75em"),
						new CssProperty("border", "2px groove")
					}
				},
				{ "figcaption", DisplayBlockCollection },
				{ "figure", BlockQuoteCollection },
				{ "footer", DisplayBlockCollection },
				{ "form", new[] { DisplayBlock, new CssProperty("margin-top", "0em") } },
				{
					"h1", new[]
					{
						DisplayBlock, new CssProperty("font-size", "2em"), new CssProperty("margin-top", "0.67em"),
						new CssProperty("margin-bottom", "0.67em"), MarginLeftZero, MarginRightZero, FontWeightBold
					}
				},
				{
					"h2", new[]
					{
						DisplayBlock, new CssProperty("font-size", "1.5em"), new CssProperty("margin-top", "0.83em"),
						new CssProperty("margin-bottom", "0.83em"), MarginLeftZero, MarginRightZero, FontWeightBold
					}
				},
				{
					"h3", new[]
					{
						DisplayBlock, new CssProperty("font-size", "1.17em"), new CssProperty("margin-top", "1em"),
						new CssProperty("margin-bottom", "1em"), MarginLeftZero, MarginRightZero, FontWeightBold
					}
				},
				{
					"h4", new[]
					{
						DisplayBlock, new CssProperty("margin-top", "1.33em"), new CssProperty("margin-bottom", "1.33em"),
						MarginLeftZero, MarginRightZero, FontWeightBold
					}
				},
				{
					"h5", new[]
					{
						DisplayBlock, new CssProperty("font-size", "0.83em"), new CssProperty("margin-top", "1.67em"),
						new CssProperty("margin-bottom", "1.67em"), MarginLeftZero, MarginRightZero, FontWeightBold
					}
				},
				{
					"h6", new[]
					{
						DisplayBlock, new CssProperty("font-size", "0.67em"), new CssProperty("margin-top", "2.33em"),
						new CssProperty("margin-bottom", "2.33em"), MarginLeftZero, MarginRightZero, FontWeightBold
					}
				},
				{ "head", DisplayNoneCollection },
				{ "header", DisplayBlockCollection },
				{
					"hr", new[]
					{
						DisplayBlock, new CssProperty("margin-top", "0.5em"), new CssProperty("margin-bottom", "0.5em"),
						new CssProperty("margin-left", "auto"), new CssProperty("margin-right", "auto"),
						new CssProperty("border-style", "inset"), new CssProperty("border-width", "1px")
					}
				},
				{ "html", DisplayBlockCollection },
				{ "i", FontStyleItalicCollection },
				{ "iframe", DisplayBlockCollection },
				{ "img", new[] { new CssProperty("display", "inline-block") } },
				{ "ins", TextUnderlineCollection },
				{ "kbd", FontMonospaceCollection },
				{ "label", new[] { new CssProperty("cursor", "default") } },
				{
					"legend", new[]
					{
						DisplayBlock, new CssProperty("padding-left", "2px"), new CssProperty("padding-right", "2px"),
						new CssProperty("border", "none")
					}
				},
				{ "li", new[] { new CssProperty("display", "list-item") } },
				{ "link", DisplayNoneCollection },
				{ "map", DisplayInlineCollection },
				{ "mark", new[] { new CssProperty("background-color", "yellow"), new CssProperty("color", "black") } },
				{
					"menu", new[]
					{
						DisplayBlock, new CssProperty("list-style-type", "disc"), new CssProperty("margin-top", "1em"),
						new CssProperty("margin-bottom", "1em"), MarginLeftZero, MarginRightZero,
						new CssProperty("padding-left", "40px")
					}
				},
				{ "nav", DisplayBlockCollection },
				{
					"ol", new[]
					{
						DisplayBlock, new CssProperty("list-style-type", "decimal"), new CssProperty("margin-top", "1em"),
						new CssProperty("margin-bottom", "1em"), MarginLeftZero, MarginRightZero,
						new CssProperty("padding-left", "40px")
					}
				},
				{ "output", DisplayInlineCollection },
				{
					"p", new[]
					{
						DisplayBlock, new CssProperty("margin-top", "1em"), new CssProperty("margin-bottom", "1em"),
						MarginLeftZero, MarginRightZero
					}
				},
				{ "param", DisplayNoneCollection },
				{
					"pre", new[]
					{
						DisplayBlock, FontMonospace, new CssProperty("white-space", "pre"), new CssProperty("margin", "1em 0")
					}
				},
				{ "q", DisplayInlineCollection },
				{ "rt", new[] { new CssProperty("line-height", "normal") } },
				{ "s", TextLineThroughCollection },
				{ "samp", FontMonospaceCollection },
				{ "script", DisplayNoneCollection },
				{ "section", DisplayBlockCollection },
				{ "small", FontSizeSmallerCollection },
				{ "strike", new[] { new CssProperty("text-decoration-line", "line-through") } },
				{ "strong", FontWeightBoldCollection },
				{ "style", DisplayNoneCollection },
				{ "sub", new[] { new CssProperty("vertical-align", "sub"), FontSizeSmaller } },
				{ "summary", DisplayBlockCollection },
				{ "sup", new[] { new CssProperty("vertical-align", "super"), FontSizeSmaller } },
				{
					"table", new[]
					{
						new CssProperty("display", "table"), new CssProperty("border-collapse", "separate"),
						new CssProperty("border-spacing", "2px"), new CssProperty("border-color", "gray")
					}
				},
				{
					"tbody", new[]
					{
						new CssProperty("display", "table-row-group"), new CssProperty("vertical-align", "middle"),
						new CssProperty("border-color", "inherit")
					}
				},
				{ "td", new[] { new CssProperty("display", "table-cell"), new CssProperty("vertical-align", "inherit") } },
				{
					"tfoot", new[]
					{
						new CssProperty("display", "table-footer-group"), new CssProperty("vertical-align", "middle"),
						new CssProperty("border-color", "inherit")
					}
				},
				{
					"th", new[]
					{
						new CssProperty("display", "table-cell"), new CssProperty("vertical-align", "inherit"),
						FontWeightBold, new CssProperty("text-align", "center")
					}
				},
				{
					"thead", new[]
					{
						new CssProperty("display", "table-header-group"), new CssProperty("vertical-align", "middle"),
						new CssProperty("border-color", "inherit")
					}
				},
				{ "title", DisplayNoneCollection },
				{
					"tr", new[]
					{
						new CssProperty("display", "table-row"), new CssProperty("vertical-align", "inherit"),
						new CssProperty("border-color", "inherit")
					}
				},
				{ "u", TextUnderlineCollection },
				{
					"ul", new[]
					{
						DisplayBlock, new CssProperty("list-style-type", "disc"), new CssProperty("margin-top", "1em"),
						new CssProperty("margin-bottom", "1em"), MarginLeftZero, MarginRightZero,
						new CssProperty("padding-left", "40px")
					}
				},
				{ "var", FontStyleItalicCollection }
			};
		}

		/// <summary>
		/// Computes a cell's starting column by adding up the `colspan` of the sibling cells before
		/// it that have the same tag name, with a missing `colspan` counting as 1. For example,
		/// preceding cells with colspans 2 and 1 give the third cell index 3. Sibling cells with a
		/// different tag, such as `th` before a `td`, are not counted.
		/// </summary>
		private static int GetColumnIndex(HtmlElement cell)
		{
			int columnIndex = 0;

			// Assumes the cell's parent is an element, namely the row.
			foreach (HtmlElement rowCell in ((HtmlElement) cell.Parent).Nodes.GetElementsByTag(cell.TagName))
			{
				if (rowCell == cell)
				{
					return columnIndex;
				}

				columnIndex += (int) rowCell.GetAttributeOrDefault("colspan", 1d);
			}

			// Reached only if the cell is not among its parent's children of its own tag.
			return -1;
		}

		/// <summary>
		/// Finds the `col` or `colgroup` that covers the cell's column, or null. The table is
		/// looked for exactly three levels up (cell, row, row group, table), so cells in rows
		/// placed directly under `table` get no column element.
		/// </summary>
		private static HtmlElement GetColElement(HtmlElement cell)
		{
			HtmlElement table = cell.Parent?.Parent?.Parent as HtmlElement;

			if (table == null || table.TagName != "table")
			{
				return null;
			}

			int columnIndex = GetColumnIndex(cell);

			if (columnIndex < 0)
			{
				return null;
			}

			// The column index is reduced by each span in document order across all column groups;
			// the element whose span takes it below zero is returned. For example, index 3 with
			// cols of span 2, 1 and 1 goes 1, 0, -1 and picks the third col.
			foreach (HtmlElement columnGroup in table.Nodes.GetElementsByTag("colgroup"))
			{
				IEnumerable<HtmlElement> cols = columnGroup.Nodes.GetElementsByTag("col");

				if (cols.Any())
				{
					foreach (HtmlElement col in cols)
					{
						// A missing `span` counts as 1.
						if ((columnIndex -= (int) col.GetAttributeOrDefault("span", 1d)) < 0)
						{
							return col;
						}
					}
				}
				else
				{
					// A `colgroup` with no `col` children covers its own `span` columns and is
					// returned as the column element.
					if ((columnIndex -= (int) columnGroup.GetAttributeOrDefault("span", 1d)) < 0)
					{
						return columnGroup;
					}
				}
			}

			return null;
		}

		/// <summary>
		/// Yields the column element's styles that carry over to a cell. From the column's CSS it
		/// keeps width, background longhands, text and vertical alignment, border side longhands
		/// and visibility, along with their `!important` flag. Legacy `width`, `bgcolor`, `align`
		/// and `valign` attributes are then yielded only when no matching CSS property was found.
		/// </summary>
		private static IEnumerable<CssProperty> GetTableColumnStyle(HtmlElement cell)
		{
			HtmlElement col = GetColElement(cell);

			if (col == null)
			{
				yield break;
			}

			bool hasWidth = false;
			bool hasBackground = false;
			bool hasTextAlign = false;
			bool hasVerticalAlign = false;

			var style = col.GetStyle();

			// Property names are matched case-sensitively here.
			foreach (KeyValuePair<string, string> pair in style)
			{
				CssProperty result;

				switch (pair.Key)
				{
					case "width":
					{
						hasWidth = true;
						result = new CssProperty(pair.Key, pair.Value, (style.GetOptions(pair.Key) & StyleValueOptions.Important) != 0);

						break;
					}
					case "background-attachment":
					case "background-blend-mode":
					case "background-color":
					case "background-image":
					case "background-position":
					case "background-repeat":
					case "background-clip":
					case "background-origin":
					case "background-size":
					{
						hasBackground = true;
						result = new CssProperty(pair.Key, pair.Value, (style.GetOptions(pair.Key) & StyleValueOptions.Important) != 0);

						break;
					}
					case "text-align":
					{
						hasTextAlign = true;
						result = new CssProperty(pair.Key, pair.Value, (style.GetOptions(pair.Key) & StyleValueOptions.Important) != 0);

						break;
					}
					case "vertical-align":
					{
						hasVerticalAlign = true;
						result = new CssProperty(pair.Key, pair.Value, (style.GetOptions(pair.Key) & StyleValueOptions.Important) != 0);

						break;
					}
					case "border-bottom-color":
					case "border-bottom-left-radius":
					case "border-bottom-right-radius":
					case "border-bottom-style":
					case "border-bottom-width":
					case "border-top-color":
					case "border-top-left-radius":
					case "border-top-right-radius":
					case "border-top-style":
					case "border-top-width":
					case "border-left-color":
					case "border-left-style":
					case "border-left-width":
					case "border-right-color":
					case "border-right-style":
					case "border-right-width":
					case "visibility":
					{
						result = new CssProperty(pair.Key, pair.Value, (style.GetOptions(pair.Key) & StyleValueOptions.Important) != 0);

						break;
					}
					// Any property outside the list above is skipped without being yielded.
					default:
					{
						continue;
					}
				}

				yield return result;
			}

			// A numeric width gets a `px` suffix, so `100` becomes `100px`. Values ending in `*`
			// or `%` are kept as written, and an empty value is treated like `*` so it stays
			// empty.
			if (!hasWidth && col.HasAttribute("width"))
			{
				string value = col.GetAttribute("width");
				char last = value.Length > 0 ? value[value.Length - 1] : '*';

				if (last != '*' && last != '%')
				{
					value += "px";
				}

				yield return new CssProperty("width", value);
			}

			// Any background longhand in the column's CSS suppresses the `bgcolor` attribute.
			if (!hasBackground && col.HasAttribute("bgcolor"))
			{
				yield return new CssProperty("background-color", col.GetAttribute("bgcolor"));
			}

			if (!hasTextAlign && col.HasAttribute("align"))
			{
				yield return new CssProperty("text-align", col.GetAttribute("align"));
			}

			if (!hasVerticalAlign && col.HasAttribute("valign"))
			{
				yield return new CssProperty("vertical-align", col.GetAttribute("valign"));
			}
		}

		/// <summary>
		/// Builds the element's style in three layers: defaults and column styles first, then
		/// matched rules and inline declarations in ascending specificity. The later layers are
		/// applied after the earlier ones, and only the built-in defaults carry the default flag.
		/// </summary>
		public HtmlElementStyle ReadStyle(HtmlElement element)
		{
			var items = new List<KeyValuePair<ICssSelector, CssRule>>();

			// Inline declarations are parsed from the `style` attribute on every call and enter
			// the list first, under the inline selector.
			if (!string.IsNullOrEmpty(element.Style))
			{
				items.Add(new KeyValuePair<ICssSelector, CssRule>(
					CssSimpleSelector.InlineSelector,
					new CssRule(
						CssSimpleSelector.InlineSelector,
						new CssFormatReader(new StringCharReader(element.Style)).ReadProperties())));
			}

			// `AddRule` places matched rules by specificity relative to the inline entry and to
			// each other.
			MatchRules(element, Rules, items);

			HtmlElementStyle result;

			// The cache key is the parent node and tag name, so siblings with the same tag share
			// one default style.
			if (cachedDefaultStyles.TryGetValue(Tuple.Create(element.Parent, element.TagName), out result))
			{
				result = result.Clone(element);
			}
			else
			{
				result = new HtmlElementStyle(element);

				CssProperty[] collection;

				// An `a` without an `href` gets no built-in defaults, so it does not receive the
				// link colour and underline.
				if (!IsEmptyAnchor(element) && defaults.TryGetValue(element.TagName, out collection))
				{
					foreach (CssProperty property in collection)
					{
						ReadProperty(property, result, true);
					}
				}

				// Column styles are applied without the default flag, so they count like authored
				// values while still coming before any matched rule.
				if (element.TagName == "td" || element.TagName == "th")
				{
					foreach (CssProperty property in GetTableColumnStyle(element))
					{
						ReadProperty(property, result, false);
					}
				}
			}

			// Properties are applied in list order, so entries with higher specificity are read
			// after lower ones.
			foreach (KeyValuePair<ICssSelector, CssRule> item in items)
			{
				foreach (CssProperty property in item.Value.Properties)
				{
					ReadProperty(property, result, false);
				}
			}

			return result;
		}

		private void MatchRules(HtmlElement element, IEnumerable<CssRuleBase> source, List<KeyValuePair<ICssSelector, CssRule>> items)
		{
			foreach (CssRuleBase baseRule in source)
			{
				switch (baseRule.RuleType)
				{
					case CssRuleType.Rule:
					{
						ICssSelector add;

						// The selector returned by `Match`, not the rule's own selector, is what
						// the rule is sorted by.
						if (baseRule.Selector.Match(element, out add))
						{
							AddRule(add, (CssRule) baseRule, items);
						}

						break;
					}
					case CssRuleType.Group:
					{
						// When the document has no media type, every grouped rule is skipped.
						if (!string.IsNullOrEmpty(element.Document.StyleMediaType))
						{
							string text = baseRule.Selector.ToString();

							// The group's selector text must start with `@media` and contain the
							// media type somewhere after its first character, compared
							// case-insensitively. Nested rules are matched into the same list.
							if (text.StartsWith("@media", StringComparison.OrdinalIgnoreCase)
								&& text.IndexOf(element.Document.StyleMediaType, StringComparison.OrdinalIgnoreCase) > 0)
							{
								MatchRules(element, ((CssRuleGroup) baseRule).Rules, items);
							}
						}

						break;
					}
				}
			}
		}

		/// <summary>
		/// Keeps `items` sorted by ascending specificity by inserting before the first entry whose
		/// specificity is higher. Equal specificities keep arrival order. For example, inserting 5
		/// into [1, 10] gives [1, 5, 10], while inserting 10 appends after the existing 10.
		/// </summary>
		private static void AddRule(ICssSelector selector, CssRule rule, List<KeyValuePair<ICssSelector, CssRule>> items)
		{
			var newItem = new KeyValuePair<ICssSelector, CssRule>(selector, rule);

			for (int i = 0; i < items.Count; i++)
			{
				CssSpecificity specificity = selector.Specificity;

				if (specificity.CompareTo(items[i].Key.Specificity) < 0)
				{
					items.Insert(i, newItem);

					return;
				}
			}

			items.Add(newItem);
		}

		/// <summary>
		/// Tag name and `href` are compared as given; an `href` that is present but empty also
		/// counts as empty.
		/// </summary>
		private static bool IsEmptyAnchor(HtmlElement element)
		{
			return element.TagName == "a" && string.IsNullOrEmpty(element.GetAttributeOrDefault("href", string.Empty));
		}

		/// <summary>
		/// The `media` value is compared as one whole string, so a list such as `screen, print`
		/// matches only if it equals the document's media type exactly.
		/// </summary>
		private static bool IsMediaTypeSupported(HtmlElement element)
		{
			string media = element.GetAttributeOrDefault("media", (string) null);

			return string.IsNullOrEmpty(media) || media.Equals("all", StringComparison.OrdinalIgnoreCase)
				|| media.Equals(element.Document.StyleMediaType, StringComparison.OrdinalIgnoreCase);
		}

		/// <summary>
		/// When `rel` is present it alone decides, so a link with `rel="icon"` is rejected even if
		/// its `type` ends in `css`. Only links without `rel` fall back to `type`, such as
		/// `text/css`.
		/// </summary>
		private static bool IsCssLink(HtmlElement element)
		{
			string rel = element.GetAttributeOrDefault("rel", (string) null);

			if (rel != null)
			{
				return string.Equals(rel, "stylesheet", StringComparison.OrdinalIgnoreCase);
			}

			string type = element.GetAttributeOrDefault("type", (string) null);

			return type != null && type.EndsWith("css", StringComparison.OrdinalIgnoreCase);
		}

		/// <summary>
		/// Parses the CSS text of a `style` element after stripping surrounding HTML comment
		/// markers.
		/// </summary>
		private static IList<CssRuleBase> GetStyleRules(HtmlElement element)
		{
			if (element.Nodes.Count == 0)
			{
				return nullArray;
			}

			// Only the first child is read, and it is expected to be a text node.
			var text = ((HtmlText) element.Nodes[0]).Text.Trim();

			int startIndex = 0;
			int length = text.Length;

			// For example, `<!-- a{} -->` is 12 characters after trimming. Removing 4 from the
			// start and 3 from the end leaves `Substring(4, 5)`, which is ` a{} `.
			if (text.StartsWith("<!--"))
			{
				startIndex = 4;
				length -= 4;
			}

			if (text.EndsWith("-->"))
			{
				length -= 3;
			}

			// The text is cut only when at least one marker was found.
			if (startIndex > 0 || length < text.Length)
			{
				text = text.Substring(startIndex, length);
			}

			if (text.Length == 0)
			{
				return nullArray;
			}

			return new CssFormatReader(new StringCharReader(text)).ReadRules();
		}

		/// <summary>
		/// Loads a linked stylesheet through the document's resource resolver and parses it as
		/// UTF-8. A null stream or any exception during parsing yields no rules, so one bad sheet
		/// does not stop the constructor.
		/// </summary>
		private static IList<CssRuleBase> GetLinkRules(HtmlElement element)
		{
			string href = element.GetAttributeOrDefault("href", (string) null);
			// The `href` may be null when the attribute is absent; the resolver receives it
			// unchanged together with the `StyleSheet` kind.
			MemoryStream stream = element.Document.ResourceResolver.Read(href, "StyleSheet");

			if (stream == null)
			{
				return nullArray;
			}

			try
			{
				using (var reader = new StreamCharReader(stream, Encoding.UTF8, false))
				{
					return new CssFormatReader(reader).ReadRules();
				}
			}
			catch (Exception)
			{
				return nullArray;
			}
		}

		/// <summary>
		/// Writes one declaration into `style`. The `!important` flag and the default-value flag
		/// are combined into the value options passed to every setter.
		/// </summary>
		public static void ReadProperty(CssProperty property, HtmlElementStyle style, bool isDefaultProperty)
		{
			var valueOptions = StyleValueOptions.None;

			if (property.Important)
			{
				valueOptions |= StyleValueOptions.Important;
			}

			if (isDefaultProperty)
			{
				valueOptions |= StyleValueOptions.Default;
			}

			// Shorthand names are dispatched to utilities that split the value into longhands.
			// Names are matched case-sensitively, and a shorthand whose value is `inherit` or
			// `initial` still goes to its utility.
			switch (property.Name)
			{
				case "animation":
				{
					AnimationStyleUtility.ReadAnimation(property.Value, style, valueOptions);

					break;
				}
				case "background":
				{
					BackgroundStyleUtility.ReadBackground(property.Value, style, valueOptions);

					break;
				}
				case "border":
				{
					BorderStyleUtility.ReadBorder(property.Value, style, valueOptions);

					break;
				}
				case "border-bottom":
				{
					BorderStyleUtility.ReadBorderBottom(property.Value, style, valueOptions);

					break;
				}
				case "border-left":
				{
					BorderStyleUtility.ReadBorderLeft(property.Value, style, valueOptions);

					break;
				}
				case "border-right":
				{
					BorderStyleUtility.ReadBorderRight(property.Value, style, valueOptions);

					break;
				}
				case "border-top":
				{
					BorderStyleUtility.ReadBorderTop(property.Value, style, valueOptions);

					break;
				}
				case "border-color":
				{
					BorderStyleUtility.ReadBorderColor(property.Value, style, valueOptions);

					break;
				}
				case "border-image":
				{
					BorderStyleUtility.ReadBorderImage(property.Value, style, valueOptions);

					break;
				}
				case "border-radius":
				{
					BorderStyleUtility.ReadBorderRadius(property.Value, style, valueOptions);

					break;
				}
				case "border-style":
				{
					BorderStyleUtility.ReadBorderStyle(property.Value, style, valueOptions);

					break;
				}
				case "border-width":
				{
					BorderStyleUtility.ReadBorderWidth(property.Value, style, valueOptions);

					break;
				}
				case "column-rule":
				{
					ColumnStyleUtility.ReadColumnRule(property.Value, style, valueOptions);

					break;
				}
				case "columns":
				{
					ColumnStyleUtility.ReadColumns(property.Value, style, valueOptions);

					break;
				}
				case "flex":
				{
					FlexStyleUtility.ReadFlex(property.Value, style, valueOptions);

					break;
				}
				case "flex-flow":
				{
					FlexStyleUtility.ReadFlexFlow(property.Value, style, valueOptions);

					break;
				}
				case "font":
				{
					FontStyleUtility.ReadFont(property.Value, style, valueOptions);

					break;
				}
				case "list-style":
				{
					ListStyleUtility.ReadListStyle(property.Value, style, valueOptions);

					break;
				}
				case "margin":
				{
					MarginStyleUtility.ReadMargin(property.Value, style, valueOptions);

					break;
				}
				case "outline":
				{
					OutlineStyleUtility.ReadOutline(property.Value, style, valueOptions);

					break;
				}
				case "padding":
				{
					PaddingStyleUtility.ReadPadding(property.Value, style, valueOptions);

					break;
				}
				case "text-decoration":
				{
					TextDecorationStyleUtility.ReadTextDecoration(property.Value, style, valueOptions);

					break;
				}
				case "transition":
				{
					TransitionStyleUtility.ReadTransition(property.Value, style, valueOptions);

					break;
				}
				case "size":
				{
					SizeStyleUtility.ReadSize(property.Value, style, valueOptions);

					break;
				}
				// For non-shorthand names, the keywords `inherit` and `initial` are routed to
				// dedicated setters, and any other value is stored as given.
				default:
				{
					switch (property.Value)
					{
						case "inherit":
						{
							style.SetInheritedValue(property.Name, valueOptions);

							break;
						}
						case "initial":
						{
							style.SetInitialValue(property.Name, valueOptions);

							break;
						}
						default:
						{
							style.SetValue(property.Name, property.Value, valueOptions);

							break;
						}
					}

					break;
				}
			}
		}

		/// <summary>
		/// `File.Create` replaces any existing file at `path`.
		/// </summary>
		public void Save(string path, WriteOptions options)
		{
			using (var stream = File.Create(path))
			{
				Save(stream, options);
			}
		}

		/// <summary>
		/// Disposing the `StreamWriter` also closes the caller's stream, so the stream cannot be
		/// used after this call.
		/// </summary>
		public void Save(Stream stream, WriteOptions options)
		{
			using (var writer = new StreamWriter(stream, Encoding.UTF8))
			{
				new CssFormatWriter(writer, options).WriteRules(rules);
			}
		}
	}
}
