/*
 * Parses the list-style shorthand into its three longhands. Tokens are read left to right: a url()
 * goes to the image, none fills the type and then the image, known list markers fill the type, and
 * inside or outside fills the position. An unknown token or a slot refused by the storage abandons
 * the declaration without writing anything; otherwise SetValues writes all three, turning slots
 * left null into initial values.
 */
using System;

namespace RalsaLin.Html.Style
{
  static class ListStyleUtility
  {
    static Boolean IsImagePosition(String value) => value == "inside" || value == "outside";

		static Boolean IsStyleType(String value)
        {
			switch (value)
			{
				case "none":
				case "disc":
				case "circle":
				case "square":
				case "decimal":
				case "decimal-leading-zero":
				case "lower-roman":
				case "upper-roman":
				case "lower-alpha":
				case "upper-alpha":
				case "lower-greek":
				case "upper-greek":
				case "lower-latin":
				case "upper-latin":
				case "hebrew":
				case "armenian":
				case "georgian":
				case "cjk-ideographic":
				case "hiragana":
				case "hiragana-iroha":
				case "katakana":
				case "katakana-iroha":
					return true;

				default:
					return false;
			}
		}

    public static void ReadListStyle(String value, HtmlElementStyle style, StyleValueOptions options)
    {
			var storage = new StyleStorage
			{
				{ "list-style-type", null },
				{ "list-style-position", null },
				{ "list-style-image", null },
			};

			if (StyleUtility.IsGlobalValue(value, style, storage.Keys, options)) return;

			String part;
      Int32 off = 0;

      while (StyleUtility.SkipWhitespace(value, ref off))
      {
        if (StyleUtility.TryReadUrl(value, ref off, out part))
        {
					if (!storage.TrySetValue("list-style-image", part)) return;
        }
        else if (!StyleUtility.TryReadNext(value, ref off, out part, false))
        {
          break;
        }
				else if (part == "none")
				{
					// none fills the type first and the image second, so "none none" sets both,
					// while a third none is refused and nothing is written.
					if (!storage.TrySetValue("list-style-type", part) && !storage.TrySetValue("list-style-image", part)) return;
				}
				else if (IsStyleType(part))
        {
					if (!storage.TrySetValue("list-style-type", part)) return;
				}
				else if (IsImagePosition(part))
        {
					if (!storage.TrySetValue("list-style-position", part)) return;
        }
				else
				{
					return;
				}
			}

			// Example: "square inside" stores square and inside, and the image left null becomes
			// none.
			style.SetValues(storage, options);
		}
  }
}
