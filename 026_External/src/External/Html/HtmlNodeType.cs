namespace External.Html
{
    /// <summary>
    /// Defines node type acquiring the information by html declaration.
    /// </summary>
    internal enum HtmlNodeType
    {
        /// <summary>
        /// The node is string.
        /// </summary>
        Text = 0,

        /// <summary>
        /// The node is inline tag.
        /// </summary>
        Inline = 1,

        /// <summary>
        /// The node is paragraph.
        /// </summary>
        Paragraph = 2,

        /// <summary>
        /// The node is picture.
        /// </summary>
        Picture = 3,

        /// <summary>
        /// The node is table.
        /// </summary>
        Table = 4,

        /// <summary>
        /// The node is row of the table.
        /// </summary>
        TableRow = 5,

        /// <summary>
        /// The node is header of the table.
        /// </summary>
        TableHeaderCell = 6,

        /// <summary>
        /// The node is column of the table.
        /// </summary>
        TableCol = 7,

        /// <summary>
        /// The node is cell of the table.
        /// </summary>
        TableCell = 8,

        /// <summary>
        /// The node is hyperlink.
        /// </summary>
        Hyperlink = 9,

        /// <summary>
        /// The node is line break.
        /// </summary>
        LineBreak = 10,

        /// <summary>
        /// The node is horizontal rule.
        /// </summary>
        HorizontalRule = 11,

        /// <summary>
        /// The node is item of list.
        /// </summary>
        ListItem = 12,

        /// <summary>
        /// The node is list.
        /// </summary>
        List = 13,

        /// <summary>
        /// The node is div.
        /// </summary>
        Div = 14,

        /// <summary>
        /// The node is body.
        /// </summary>
        Body = 15,

        /// <summary>
        /// The node is caption of table.
        /// </summary>
        TableCaption = 16,

        /// <summary>
        /// The node is header of table.
        /// </summary>
        TableHeader = 17,
    }
}
