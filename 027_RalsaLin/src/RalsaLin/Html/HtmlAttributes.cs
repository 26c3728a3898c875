/*
 * Holds the lowercase HTML attribute names as string constants, so code that reads or writes
 * element attributes spells each name in one place. Being const, each value is copied into the
 * calling code when it is compiled.
 */
namespace RalsaLin.Html
{
    internal static class HtmlAttributes
    {
        /// <summary>
        /// Align, BgColor, CellPadding, CellSpacing and Valign are older presentational attributes,
        /// whose effect HTML lets CSS take over.
        /// </summary>
        public const string Align = "align";
        public const string Alt = "alt";
        public const string BgColor = "bgcolor";
        public const string Border = "border";
        public const string CellPadding = "cellpadding";
        public const string CellSpacing = "cellspacing";
        public const string Charset = "charset";
        /// <summary>
        /// In HTML, checked, disabled, hidden, readonly, required and selected are boolean
        /// attributes: being present means true, whatever value they hold.
        /// </summary>
        public const string Checked = "checked";
        public const string Class = "class";
        public const string Color = "color";
        public const string Cols = "cols";
        /// <summary>
        /// The C# names capitalise word parts, as in ColSpan or RowSpan, but each value is the
        /// all-lowercase form written in markup.
        /// </summary>
        public const string ColSpan = "colspan";
        public const string Content = "content";
        public const string Dir = "dir";
        public const string Disabled = "disabled";
        public const string Height = "height";
        public const string Hidden = "hidden";
        public const string Href = "href";
        public const string Id = "id";
        public const string Label = "label";
        public const string Lang = "lang";
        public const string Media = "media";
        public const string Name = "name";
        public const string Placeholder = "placeholder";
        public const string ReadOnly = "readonly";
        public const string Rel = "rel";
        public const string Required = "required";
        public const string Rows = "rows";
        public const string RowSpan = "rowspan";
        public const string Selected = "selected";
        public const string Size = "size";
        public const string Span = "span";
        public const string Src = "src";
        public const string Start = "start";
        public const string Style = "style";
        public const string Summary = "summary";
        public const string Target = "target";
        public const string Title = "title";
        public const string Type = "type";
        public const string Valign = "valign";
        public const string Value = "value";
        public const string Width = "width";
    }
}
