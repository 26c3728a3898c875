/*
 * Looks up one row-format value for an element by walking up from it to the nearest row and then
 * to that row's table, stopping as soon as a value is settled. TryResolve builds a new visitor for
 * each call, passes it to the start element's Accept, and reads back resolvedValue and isResolved.
 * If a row's own format yields the value, the walk ends there. Otherwise the row is remembered in
 * currentRow and the walk continues. At the table, only the style's conditional formatting is
 * asked, and it receives the remembered row. Reaching the document without meeting a table counts
 * as resolved with default(T).
 */
using System;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.Visitors;
using RalsaLin.Office.Document.Utilities.Flyweight;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.CustomMarkups;
using RalsaLin.Office.Document.Tracking;

namespace RalsaLin.Office.Document.StyleImplementation
{
    internal sealed class TableRowFormatVisitor<T> : ClimbVisitor
    {
        private readonly Func<TableRowFormatData, T> resolverFunc;

        /// <summary>
        /// Set by the row handler only when the row itself gives no value. It stays null when the
        /// walk reaches a table without passing a row, for example when the walk starts at the
        /// table.
        /// </summary>
        private TableRow currentRow;
        private T resolvedValue;
        private bool isResolved;

        private TableRowFormatVisitor(Func<TableRowFormatData, T> resolverFunc)
        {
            this.resolverFunc = resolverFunc;
        }

        /// <summary>
        /// No table was met on the way up, which counts as success with default(T), for example
        /// null for a reference type.
        /// </summary>
        protected override bool VisitCore(DocumentModel document)
        {
            resolvedValue = default(T);
            isResolved = true;
            return false;
        }

        protected override bool VisitCore(Section section)
        {
            return true;
        }

        protected override bool VisitCore(HeaderFooter headerFooter)
        {
            return true;
        }

        protected override bool VisitCore(Paragraph paragraph)
        {
            return true;
        }

        /// <summary>
        /// Returns false in every branch, so with nested tables the walk ends at the innermost
        /// table on its path.
        /// </summary>
        protected override bool VisitCore(Table table)
        {
            // The table's format data is read here only for its Style and StyleOptions; no row
            // value is taken from it directly.
            var formatData = ((IFlyweightProvider<TableFormatData>)table).Item;

            if (formatData.Style != null)
            {
                // currentRow tells the style which row the value is for, and is null if the walk
                // did not pass through a row.
                if (GetConditionalFormatProvider(formatData.Style).TryResolve(formatData.StyleOptions, currentRow, resolverFunc, out T localValue))
                {
                    resolvedValue = localValue;
                    isResolved = true;
                    return false;
                }
            }

            // With no style, or no value from the style, isResolved stays false and TryResolve
            // reports failure.
            return false;
        }

        protected override bool VisitCore(TableRow tableRow)
        {
            // The row's own formatting outranks anything that comes from the table style.
            if (GetFormatProvider(tableRow).Item.TryResolve(resolverFunc, out T localValue))
            {
                resolvedValue = localValue;
                isResolved = true;
                return false;
            }

            // The row is recorded before the walk moves on, so the table handler can pass it to
            // the style.
            currentRow = tableRow;
            return true;
        }

        protected override bool VisitCore(TableCell tableCell)
        {
            return true;
        }

        protected override bool VisitCore(Field field)
        {
            return true;
        }

        protected override bool VisitCore(Hyperlink hyperlink)
        {
            return true;
        }

        protected override bool VisitCore(PreservedDrawingElement preservedDrawingElement)
        {
            return true;
        }

        protected override bool VisitCore(Shape shape)
        {
            return true;
        }

        protected override bool VisitCore(Group group)
        {
            return true;
        }

        protected override bool VisitCore(TextBox textBox)
        {
            return true;
        }

        protected override bool VisitCore(Picture picture)
        {
            return true;
        }

        protected override bool VisitCore(Run run)
        {
            return true;
        }

        protected override bool VisitCore(BookmarkStart bookmarkStart)
        {
            return true;
        }

        protected override bool VisitCore(BookmarkEnd bookmarkEnd)
        {
            return true;
        }

        protected override bool VisitCore(SpecialCharacter breakElement)
        {
            return true;
        }

        protected override bool VisitCore(PreservedInline preservedInline)
        {
            return true;
        }

        protected override bool VisitCore(TableOfEntries toc)
        {
            return true;
        }

        protected override bool VisitCore(Note note)
        {
            return true;
        }

        protected override bool VisitCore(BlockContentControl blockContentControl)
        {
            return true;
        }

        protected override bool VisitCore(InlineContentControl inlineContentControl)
        {
            return true;
        }

        protected override bool VisitCore(Chart chart)
        {
            return true;
        }

        protected override bool VisitCore(CommentStart commentStart)
        {
            return true;
        }

        protected override bool VisitCore(CommentEnd commentEnd)
        {
            return true;
        }

        protected override bool VisitCore(MoveRangeSeparator moveRangeSeparator)
        {
            return true;
        }

        protected override bool VisitCore(Comment comment)
        {
            return true;
        }

        protected override bool VisitCore(AlignmentTab alignmentTab)
        {
            return true;
        }


        private static IFormatProvider<TableRowFormatData> GetFormatProvider<U>(U item) where U : IFormatProvider<TableRowFormatData>
        {
            // this cast here is required to bridge a limitation in the language
            // by introducing a generic method, U, that we know is going to be a reference type
            // to workaround U's being treated like an unboxed value type
            return (IFormatProvider<TableRowFormatData>)item;
        }

        private static ITableStyleFormatProvider<TableRowFormatData> GetConditionalFormatProvider<U>(U item) where U : ITableStyleFormatProvider<TableRowFormatData>
        {
            // this cast here is required to bridge a limitation in the language
            // by introducing a generic method, U, that we know is going to be a reference type
            // to workaround U's being treated like an unboxed value type
            return (ITableStyleFormatProvider<TableRowFormatData>)item;
        }

        /// <summary>
        /// Each call uses a fresh visitor, so neither currentRow nor the result of an earlier
        /// lookup carries over. value is only meaningful when the return is true.
        /// </summary>
        public static bool TryResolve<U>(Element startElement, Func<TableRowFormatData, U> resolverFunc, out U value)
        {
            var visitor = new TableRowFormatVisitor<U>(resolverFunc);
            startElement.Accept(visitor);
            value = visitor.resolvedValue;
            return visitor.isResolved;
        }
    }
}
