/*
 * Parses the padding shorthand like the margin one, but each of up to four parts must parse as a
 * number with a unit, so auto is rejected. An invalid part or a fifth one leaves every padding
 * longhand unchanged.
 */
using System;
using System.Collections.Generic;

namespace RalsaLin.Html.Style
{
  static class PaddingStyleUtility
  {
    static readonly String[] names = new[]
    {
      "padding-top",
      "padding-right",
      "padding-bottom",
      "padding-left",
    };

    public static void ReadPadding(String value, HtmlElementStyle style, StyleValueOptions options)
    {
      if (StyleUtility.IsGlobalValue(value, style, names, options))
				return;

      List<String> values = new List<String>(4);
      foreach (String part in StyleUtility.Split(value))
      {
        if (StyleUtility.TryParseUnit(part, out Double number, out String unit) && values.Count < 4)
          values.Add(part);
        else
          return;
      }

      StyleUtility.SetQuadValues(values, names, style, options);
    }
  }
}
