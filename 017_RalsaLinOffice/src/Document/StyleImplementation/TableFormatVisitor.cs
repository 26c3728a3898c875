/*
 * Looks up one table-format value for an element by walking upward from it until a table or the
 * document settles the result. TryResolve builds a new visitor around a selector function for each
 * call, hands it to the start element's Accept, and then reads the two result fields the handlers
 * left behind. The handlers for content, rows, cells and sections all return true, so those
 * elements are passed through. Only the table and document handlers set state, and both return
 * false. The first table met decides: its own format data is asked first, then its style's
 * conditional formatting, and if neither gives a value the lookup fails.
 */
using System;
using RalsaLin.Office.Document.Visitors;
using RalsaLin.Office.Document.Utilities.Flyweight;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.CustomMarkups;
using RalsaLin.Office.Document.Tracking;

namespace RalsaLin.Office.Document.StyleImplementation
{
    /// <summary>
    /// T is the type of the single value being looked up. An instance serves exactly one lookup,
    /// because nothing resets its result fields after construction.
    /// </summary>
    internal sealed class TableFormatVisitor<T> : ClimbVisitor
    {
        /// <summary>
        /// Picks the wanted value out of a TableFormatData, and is passed unchanged both to the
        /// table's own format data and to its style.
        /// </summary>
        private readonly Func<TableFormatData, T> resolverFunc;

        /// <summary>
        /// Only the table and document handlers write these two fields. isResolved stays false when
        /// the walk stops at a table that yields nothing, and that is what makes TryResolve return
        /// false.
        /// </summary>
        private T resolvedValue;
        private bool isResolved;

        private TableFormatVisitor(Func<TableFormatData, T> resolverFunc)
        {
            this.resolverFunc = resolverFunc;
        }

        /// <summary>
        /// Reaching the document means no table was met on the way up. This counts as a success
        /// with default(T), so TryResolve returns true with, for example, 0 for an int or null for
        /// a reference type.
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
        /// Returns false in every branch, so the walk always ends at the first table. An enclosing
        /// table is never consulted, even when this one gives no value.
        /// </summary>
        protected override bool VisitCore(Table table)
        {
            var formatData = GetFormatProvider(table).Item;

            // A value set directly on the table takes precedence over anything its style supplies.
            if (formatData.TryResolve(resolverFunc, out T localValue))
            {
                resolvedValue = localValue;
                isResolved = true;
                return false;
            }

            if (formatData.Style != null)
            {
                // No row is passed here, unlike the row lookup, so the style is asked with the
                // table's StyleOptions alone.
                if (GetConditionalFormatProvider(formatData.Style).TryResolve(formatData.StyleOptions, null,
                    resolverFunc,
                    out localValue))
                {
                    resolvedValue = localValue;
                    isResolved = true;
                    return false;
                }
            }

            // Falling through leaves isResolved false and resolvedValue at its default, so
            // TryResolve reports failure.
            return false;
        }

        protected override bool VisitCore(TableRow tableRow)
        {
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

        protected override bool VisitCore(Comment comment)
        {
            return true;
        }

        protected override bool VisitCore(MoveRangeSeparator moveRangeSeparator)
        {
            return true;
        }

        protected override bool VisitCore(AlignmentTab alignmentTab)
        {
            return true;
        }

        private static IFormatProvider<TableFormatData> GetFormatProvider<U>(U item) where U : IFormatProvider<TableFormatData>
        {
            // this cast here is required to bridge a limitation in the language
            // by introducing a generic method, U, that we know is going to be a reference type
            // to workaround U's being treated like an unboxed value type
            return (IFormatProvider<TableFormatData>)item;
        }

        private static ITableStyleFormatProvider<TableFormatData> GetConditionalFormatProvider<U>(U item) where U : ITableStyleFormatProvider<TableFormatData>
        {
            // this cast here is required to bridge a limitation in the language
            // by introducing a generic method, U, that we know is going to be a reference type
            // to workaround U's being treated like an unboxed value type
            return (ITableStyleFormatProvider<TableFormatData>)item;
        }

        /// <summary>
        /// The walk passes through elements whose handler returns true, such as cells and rows,
        /// until the table or the document answers. value is only meaningful when the return is
        /// true; on failure it holds default(U).
        /// </summary>
        public static bool TryResolve<U>(Element startElement, Func<TableFormatData, U> resolverFunc, out U value)
        {
            var visitor = new TableFormatVisitor<U>(resolverFunc);
            startElement.Accept(visitor);
            value = visitor.resolvedValue;
            return visitor.isResolved;
        }
    }
}
