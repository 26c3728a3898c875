namespace RalsaLin.Document.StyleImplementation
{
    using System;

    using RalsaLin.Document.Drawing;
    using RalsaLin.Document.Tables;
    using RalsaLin.Document.Visitors;

    /// <summary>
    /// Visitor making it possible to search for format of the element implementing
    /// <see cref="IFormatProvider{T}"/> with <see cref="TableFormatData"/> type and value
    /// accessed by predicate reading a property of that type.
    /// </summary>
    /// <typeparam name="T">Property type accessed by search predicate.</typeparam>
    internal sealed class TableFormatVisitor<T> : ClimbVisitor
    {
        /// <summary>
        /// Created search predicate.
        /// </summary>
        private readonly Func<TableFormatData, T> resolverFunc;

        /// <summary>
        /// Search result.
        /// </summary>
        private T resolvedValue;

        /// <summary>
        /// Flag telling whether the search was completed - to a value, or a default one.
        /// </summary>
        private bool isResolved;

        /// <summary>
        /// Instances are created only through TryResolve, so each search starts with a fresh result
        /// and resolved flag.
        /// </summary>
        private TableFormatVisitor(Func<TableFormatData, T> resolverFunc)
        {
            this.resolverFunc = resolverFunc;
        }

        /// <summary>
        /// Reaching the document means no table or table style supplied the value; the search still
        /// counts as resolved, with the default of T, and climbing stops here.
        /// </summary>
        protected override bool VisitCore(DocumentModel document)
        {
            this.resolvedValue = default(T);
            this.isResolved = true;

            return false;
        }

        /// <summary>
        /// Returning true from the pass-through visits lets the climb continue toward the nearest
        /// enclosing table.
        /// </summary>
        protected override bool VisitCore(Section section) => true;

        protected override bool VisitCore(HeaderFooter headerFooter) => true;

        protected override bool VisitCore(Paragraph paragraph) => true;

        /// <summary>
        /// The table's own settings win over its style; either way the climb stops at the first
        /// table, so outer tables of a nested table are never consulted.
        /// </summary>
        protected override bool VisitCore(Table table)
        {
            TableFormatData tableFormat = GetFormatProvider(table).Item;

            T resolvedValue;
            if (tableFormat.TryResolve(this.resolverFunc, out resolvedValue))
            {
                this.resolvedValue = resolvedValue;
                this.isResolved = true;
                return false;
            }

            // The style lookup passes no conditional formatting state, so only the style's
            // table-wide format is read, not a row or cell band.
            if (tableFormat.Style != null &&
                GetConditionalFormatProvider(tableFormat.Style).TryResolve(
                    tableFormat.StyleOptions, 
                    null, 
                    this.resolverFunc, 
                    value: out resolvedValue))
            {
                this.resolvedValue = resolvedValue;
                this.isResolved = true;
                return false;
            }

            // Neither source had the value, so the search ends unresolved and TryResolve returns
            // false with the default of T.
            return false;
        }

        protected override bool VisitCore(TableRow tableRow) => true;

        protected override bool VisitCore(TableCell tableCell) => true;

        protected override bool VisitCore(Field field) => true;

        protected override bool VisitCore(Hyperlink hyperlink) => true;

        protected override bool VisitCore(PreservedDrawingElement preservedDrawingElement) => true;

        protected override bool VisitCore(Shape shape) => true;

        protected override bool VisitCore(Group group) => true;

        protected override bool VisitCore(TextBox textBox) => true;

        protected override bool VisitCore(Picture picture) => true;

        protected override bool VisitCore(Run run) => true;

        protected override bool VisitCore(BookmarkStart bookmarkStart) => true;

        protected override bool VisitCore(BookmarkEnd bookmarkEnd) => true;

        protected override bool VisitCore(SpecialCharacter breakElement) => true;

        protected override bool VisitCore(PreservedInline preservedInline) => true;

        protected override bool VisitCore(TableOfEntries toc) => true;

        protected override bool VisitCore(Note note) => true;

        protected override bool VisitCore(CustomMarkups.BlockContentControl blockContentControl) => true;

        protected override bool VisitCore(CustomMarkups.InlineContentControl inlineContentControl) => true;

        protected override bool VisitCore(Chart chart) => true;

        protected override bool VisitCore(CommentStart commentStart) => true;

        protected override bool VisitCore(CommentEnd commentEnd) => true;

        protected override bool VisitCore(Comment comment) => true;

        protected override bool VisitCore(Tracking.MoveRangeSeparator moveRangeSeparator) => true;

        protected override bool VisitCore(AlignmentTab alignmentTab) => true;

        /// <summary>
        /// These helpers only convert to the interface type, which makes the explicitly implemented
        /// format provider members reachable.
        /// </summary>
        private static IFormatProvider<TableFormatData> GetFormatProvider<U>(U item)
            where U : IFormatProvider<TableFormatData> =>
            item;

        private static ITableStyleFormatProvider<TableFormatData> GetConditionalFormatProvider<U>(U item)
            where U : ITableStyleFormatProvider<TableFormatData> =>
            item;

        /// <summary>
        /// Searches the table or table style to find <typeparamref name="U"/> parameter value by predicate.
        /// </summary>
        /// <typeparam name="U">Searched value type.</typeparam>
        /// <param name="startElement">Element at which search was started.</param>
        /// <param name="resolverFunc">Search predicate.</param>
        /// <param name="value">Output - found value or <c>default</c> one.</param>
        /// <returns>Returns <c>true</c> if parameter value search reached any table or table style.</returns>
        public static bool TryResolve<U>(Element startElement, Func<TableFormatData, U> resolverFunc, out U value)
        {
            // Accept starts the climb at startElement itself, so a table passed in is checked
            // first.
            var visitor = new TableFormatVisitor<U>(resolverFunc);
            startElement.Accept(visitor);

            value = visitor.resolvedValue;
            return visitor.isResolved;
        }
    }
}
