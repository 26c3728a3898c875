/*
 * Parses the margin shorthand: up to four parts, each auto or a number with a unit, go to
 * SetQuadValues with the top, right, bottom and left longhand names. A fifth part or an invalid
 * one drops the whole declaration, leaving every margin longhand unchanged.
 */
using System;
using System.Collections.Generic;

namespace RalsaLin.Html.Style
{
  static class MarginStyleUtility
  {
    static readonly String[] names = new[]
    {
      "margin-top",
      "margin-right",
      "margin-bottom",
      "margin-left",
    };

    static Boolean IsMargin(String value) => value == "auto" || StyleUtility.TryParseUnit(value, out Double number, out String unit);

    public static void ReadMargin(String value, HtmlElementStyle style, StyleValueOptions options)
    {
      if (StyleUtility.IsGlobalValue(value, style, names, options))
        return;

      List<String> values = new List<String>(4);
      foreach (String part in StyleUtility.Split(value))
      {
        if (IsMargin(part) && values.Count < 4)
          values.Add(part);
        else
          return;
      }

      StyleUtility.SetQuadValues(values, names, style, options);
    }
  }
}
