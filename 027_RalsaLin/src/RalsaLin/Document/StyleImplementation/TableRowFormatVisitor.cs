namespace RalsaLin.Document.StyleImplementation
{
    using System;

    using RalsaLin.Document.Drawing;
    using RalsaLin.Document.Tables;
    using RalsaLin.Document.Utilities.Flyweight;
    using RalsaLin.Document.Visitors;

    /// <summary>
    /// Visitor making it possible to search for format of the element implementing
    /// <see cref="IFormatProvider{T}"/> with <see cref="TableRowFormatData"/> type and value
    /// accessed by predicate reading a property of that type.
    /// </summary>
    /// <typeparam name="T">Property type accessed by search predicate.</typeparam>
    internal sealed class TableRowFormatVisitor<T> : ClimbVisitor
    {
        /// <summary>
        /// Created search predicate.
        /// </summary>
        private readonly Func<TableRowFormatData, T> resolverFunc;

        /// <summary>
        /// Remembers the row which processing sub-hierarchy was reached by the search - needed
        /// to get conditional formatting data valid for this row.
        /// </summary>
        private TableRow currentRow;

        /// <summary>
        /// Search result.
        /// </summary>
        private T resolvedValue;

        /// <summary>
        /// Flag telling whether the search was completed - to a value, or a default one.
        /// </summary>
        private bool isResolved;

        /// <summary>
        /// Instances are created only through TryResolve, so each search starts with an empty
        /// state.
        /// </summary>
        private TableRowFormatVisitor(Func<TableRowFormatData, T> resolverFunc)
        {
            this.resolverFunc = resolverFunc;
        }

        /// <summary>
        /// Reaching the document means no row or table supplied the value; the search counts as
        /// resolved with the default of T.
        /// </summary>
        protected override bool VisitCore(DocumentModel document)
        {
            this.resolvedValue = default(T);
            this.isResolved = true;

            return false;
        }

        protected override bool VisitCore(Section section) => true;

        protected override bool VisitCore(HeaderFooter headerFooter) => true;

        protected override bool VisitCore(Paragraph paragraph) => true;

        /// <summary>
        /// Only the style is consulted at the table; direct row values are read earlier in
        /// VisitCore(TableRow).
        /// </summary>
        protected override bool VisitCore(Table table)
        {
            TableFormatData tableFormat = ((IFlyweightProvider<TableFormatData>)table).Item;

            T resolvedValue;
            // The row reached on the way up selects which of the style's conditional formats
            // apply; it stays null when the search starts at a table.
            if (tableFormat.Style != null &&
                GetConditionalFormatProvider(tableFormat.Style).TryResolve(
                    tableFormat.StyleOptions,
                    this.currentRow,
                    this.resolverFunc,
                    value: out resolvedValue))
            {
                this.resolvedValue = resolvedValue;
                this.isResolved = true;
                return false;
            }

            // Climbing stops at the first table either way, so an outer table's style is never
            // used for a row of a nested table.
            return false;
        }

        /// <summary>
        /// The row's own value takes priority; only when it is missing is the row remembered for
        /// the style lookup in the enclosing table.
        /// </summary>
        protected override bool VisitCore(TableRow tableRow)
        {
            T resolvedValue;
            if (GetFormatProvider(tableRow).Item.TryResolve(this.resolverFunc, out resolvedValue))
            {
                this.resolvedValue = resolvedValue;
                this.isResolved = true;
                return false;
            }

            this.currentRow = tableRow;
            return true;
        }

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

        protected override bool VisitCore(Tracking.MoveRangeSeparator moveRangeSeparator) => true;

        protected override bool VisitCore(Comment comment) => true;

        protected override bool VisitCore(AlignmentTab alignmentTab) => true;

        /// <summary>
        /// These helpers only convert to the interface type, which makes the explicitly implemented
        /// provider members reachable.
        /// </summary>
        private static IFormatProvider<TableRowFormatData> GetFormatProvider<U>(U item)
            where U : IFormatProvider<TableRowFormatData> =>
            item;

        private static ITableStyleFormatProvider<TableRowFormatData> GetConditionalFormatProvider<U>(U item)
            where U : ITableStyleFormatProvider<TableRowFormatData> => 
            item;

        /// <summary>
        /// Searches the table row to find <typeparamref name="U"/> parameter value by predicate.
        /// </summary>
        /// <typeparam name="U">Searched value type.</typeparam>
        /// <param name="startElement">Element at which search was started.</param>
        /// <param name="resolverFunc">Search predicate.</param>
        /// <param name="value">Output - found value or <c>default</c> one.</param>
        /// <returns>Returns <c>true</c> if parameter value search reached any table row.</returns>
        public static bool TryResolve<U>(Element startElement, Func<TableRowFormatData, U> resolverFunc, out U value)
        {
            // Accept starts the climb at startElement itself, so a row passed in is checked first.
            var visitor = new TableRowFormatVisitor<U>(resolverFunc);
            startElement.Accept(visitor);

            value = visitor.resolvedValue;
            return visitor.isResolved;
        }
    }   
}
