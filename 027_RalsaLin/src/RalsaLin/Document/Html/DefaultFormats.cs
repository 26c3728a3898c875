/*
 * Holds a document's default character, paragraph and paragraph-mark formats plus page setup, and
 * resolves a few Word-specific CSS properties from an HTML element style.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Html;
using RalsaLin.Html.Style;

namespace RalsaLin.Document.Html
{
  internal class DefaultFormats
  {
    public CharacterFormat CharacterFormat { get; set; }
    
    public ParagraphFormat ParagraphFormat { get; set; }
    
    public CharacterFormat CharacterFormatForParagraphMark { get; set; }
    
    public PageSetup PageSetup { get; set; }
  }

    static class DocumentCssProperties
    {
        public const string
            Rotate = "mso-rotate",
            Pagination = "mso-pagination",
            FieldCode = "mso-field-code",
            HeaderMargin = "mso-header-margin",
            FooterMargin = "mso-footer-margin",
            OutlineLevel = "mso-outline-level";
        static readonly Dictionary<string, string> defaults = new Dictionary<string, string>
      {
        { Rotate,     "0" },
        { Pagination, "none" }
      };

        static bool IsInheritable(string propertyName) => propertyName == Pagination;

        /// <summary>
        /// Uses the style's own value when present. Only Pagination is looked up through
        /// ParentStyle, and only Rotate and Pagination have fallbacks, so the other names must be
        /// set on the style itself. Example: a style without Rotate yields "0" even if its parent
        /// sets one.
        /// </summary>
        public static string GetValue(string propertyName, HtmlElementStyle style) => style.Contains(propertyName) ? style[propertyName] : IsInheritable(propertyName) && style.ParentStyle != null ? GetValue(propertyName, style.ParentStyle) : defaults[propertyName];
    } // class DocumentCssProperties
}
