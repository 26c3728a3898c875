/*
 * Resolves one table cell formatting value by walking from a start element up through its
 * ancestors. TryResolve creates a fresh visitor for each call and reads its result after Accept.
 * Each VisitCore returns whether the walk goes on: content, paragraphs, rows, sections and similar
 * containers pass through. A cell first tries its own formatting and otherwise records itself, and
 * the enclosing table then tries the conditional formatting of its table style for that recorded
 * cell. The table always ends the walk, while reaching the document yields the default value
 * counted as resolved.
 */
using System;
using RalsaLin.Office.Document;
using RalsaLin.Office.Document.Utilities.Flyweight;
using RalsaLin.Office.Document.Visitors;

namespace RalsaLin.Office.Document.StyleImplementation {
    internal sealed class TableCellFormatVisitor<T> : ClimbVisitor {
        /// <summary>
        /// Picks the wanted value out of a formatting instance; it is passed both to the cell's own
        /// formatting and to the table style lookup.
        /// </summary>
        private readonly Func<TableCellFormatData, T> resolverFunc;
        private TableCellFormatVisitor(Func<TableCellFormatData, T> resolverFunc) { 
            this.resolverFunc = resolverFunc;
        }


        /// <summary>
        /// The last cell the walk passed without resolving the value. It stays null when the walk
        /// reaches a table without passing a cell, such as when it starts at the table itself.
        /// </summary>
        private Tables.TableCell currentCell = null;
        private T resolvedValue = default(T);
        /// <summary>
        /// TryResolve reports this flag; it stays false when the walk stops at a table whose style
        /// gives no value.
        /// </summary>
        private bool isResolved = false;

        /// <summary>
        /// Reaching the document means no table lay on the path, as happens for a start element
        /// outside any table. The result is then default(T) and is still reported as resolved.
        /// </summary>
        protected override bool VisitCore(DocumentModel document) {
            resolvedValue = default(T);
            isResolved = true;
            return false;
        }
        protected override bool VisitCore(Section section) {
            return true;
        }
        protected override bool VisitCore(HeaderFooter headerFooter) {
            return true;
        }
        protected override bool VisitCore(Paragraph paragraph) {
            return true;
        }
        /// <summary>
        /// Whether or not the style lookup succeeds, the walk ends here, so an outer table holding
        /// this one is never consulted. The lookup runs only when the table has a style, and uses
        /// the table's StyleOptions together with the recorded cell.
        /// </summary>
        protected override bool VisitCore(Tables.Table table) {
            var tableFormatData = (table as IFlyweightProvider<TableFormatData>).Item;
            if (   (tableFormatData.Style != null)
                && GetConditionalFormatProvider(tableFormatData.Style)
                    .TryResolve(
                        tableFormatData.StyleOptions,
                        currentCell,
                        resolverFunc,
                        out T delayedValue
                    )
            ) {
                resolvedValue = delayedValue;
                isResolved = true;
                return false;
            }
            return false;
        }
        protected override bool VisitCore(Tables.TableRow tableRow) {
            return true;
        }
        protected override bool VisitCore(Tables.TableCell tableCell) {
            // Direct formatting of the cell wins over the table style because the cell is visited
            // before its table.
            if (GetFormatProvider(tableCell).Item.TryResolve(resolverFunc, out T value)) {
                resolvedValue = value;
                isResolved = true;
                return false;
            }
            currentCell = tableCell;
            return true;
        }
        protected override bool VisitCore(Field field) {
            return true;
        }
        protected override bool VisitCore(Hyperlink hyperlink) {
            return true;
        }
        protected override bool VisitCore(Drawing.PreservedDrawingElement preservedDrawingElement) {
            return true;
        }
        protected override bool VisitCore(Drawing.Shape shape) {
            return true;
        }
        protected override bool VisitCore(Drawing.Group group) {
            return true;
        }
        protected override bool VisitCore(TextBox textBox) {
            return true;
        }
        protected override bool VisitCore(Picture picture) {
            return true;
        }
        protected override bool VisitCore(Run run) {
            return true;
        }
        protected override bool VisitCore(BookmarkStart bookmarkStart) {
            return true;
        }
        protected override bool VisitCore(BookmarkEnd bookmarkEnd) {
            return true;
        }
        protected override bool VisitCore(SpecialCharacter breakElement) {
            return true;
        }
        protected override bool VisitCore(PreservedInline preservedInline) {
            return true;
        }
        protected override bool VisitCore(TableOfEntries toc) {
            return true;
        }
        protected override bool VisitCore(Note note) {
            return true;
        }
        protected override bool VisitCore(CustomMarkups.BlockContentControl blockContentControl) {
            return true;
        }
        protected override bool VisitCore(CustomMarkups.InlineContentControl inlineContentControl) {
            return true;
        }
        protected override bool VisitCore(Chart chart) {
            return true;
        }
        protected override bool VisitCore(CommentStart commentStart) {
            return true;
        }
        protected override bool VisitCore(CommentEnd commentEnd) {
            return true;
        }
        protected override bool VisitCore(Comment comment) {
            return true;
        }
        protected override bool VisitCore(Tracking.MoveRangeSeparator moveRangeSeparator) {
            return true;
        }
        protected override bool VisitCore(AlignmentTab alignmentTab) {
            return true;
        }
        /// <summary>
        /// Both helpers only hand back their argument typed as the interface, which the constraint
        /// checks at compile time, so the calls that use them go to the interface member.
        /// </summary>
        private static IFormatProvider<TableCellFormatData> GetFormatProvider<U>(U item) where U : IFormatProvider<TableCellFormatData> {
            return item;
        }
        private static ITableStyleFormatProvider<TableCellFormatData> GetConditionalFormatProvider<U>(U item) where U : ITableStyleFormatProvider<TableCellFormatData> {
            return item;
        }
        /// <summary>
        /// Resolves a table cell value up the DOM tree.
        /// </summary>
        /// <typeparam name="U">Type of the value returned by the resolver method.</typeparam>
        /// <param name="startElement">The element where the process start.</param>
        /// <param name="resolverFunc">Method that takes the formatting for an element and returns a value.</param>
        /// <param name="value">Returns the resolved valued.</param>
        /// <returns>True if the value could be resolved.</returns>
        public static bool TryResolve<U>(Element startElement, Func<TableCellFormatData, U> resolverFunc, out U value) {
            // A new visitor per call keeps the result fields of one call from carrying into the
            // next.
            var visitor = new TableCellFormatVisitor<U>(resolverFunc);
            startElement.Accept(visitor);
            value = visitor.resolvedValue;
            return visitor.isResolved;
        }
    }
}
