/*
 * Parses the outline shorthand into color, style and width. At each position a colour is tried
 * first, then the next token is matched as invert, a border style or a width. An unknown token or
 * a refused slot abandons the declaration; otherwise SetValues writes all three, and slots left
 * null become initial values.
 */
using System;

namespace RalsaLin.Html.Style
{
  static class OutlineStyleUtility
  {
    public static void ReadOutline(String value, HtmlElementStyle style, StyleValueOptions options)
    {
			var storage = new StyleStorage
			{
				{ "outline-color", null },
				{ "outline-style", null },
				{ "outline-width", null },
			};

			if (StyleUtility.IsGlobalValue(value, style, storage.Keys, options)) return;

			String part;
      Int32 off = 0;

      while (StyleUtility.SkipWhitespace(value, ref off))
      {
        if (StyleUtility.TryReadColor(value, ref off, out part))
        {
					if (!storage.TrySetValue("outline-color", part)) return;
        }
        else if (!StyleUtility.TryReadNext(value, ref off, out part, false))
        {
          break;
        }
				else if (part == "invert")
				{
					if (!storage.TrySetValue("outline-color", part)) return;
				}
				else if (StyleUtility.IsStyle(part))
        {
					if (!storage.TrySetValue("outline-style", part)) return;
				}
				else if (StyleUtility.IsWidth(part))
        {
					if (!storage.TrySetValue("outline-width", part)) return;
        }
				else
				{
					return;
				}
			}

			style.SetValues(storage, options);
		}
  }
}
