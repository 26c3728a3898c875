/*
 * Looks up a table cell format value for a document element through the climbing visitor base.
 * TryResolve creates a visitor that holds the caller's resolverFunc, hands the start element to
 * the inherited Climb, and then reads the visitor's isResolved flag and resolvedValue to build its
 * result. The constructor is private, so visitors are created only inside TryResolve, and each
 * call makes a fresh one for a single lookup. Each VisitCore override returns true for its element
 * type without reading the element or changing the visitor's fields.
 */
namespace RalsaLin.Office.Document.StyleImplementation
{
    using System;
    using DrawingConnector = RalsaLin.Office.Document.Drawing.Connector;
    using DrawingPicture = RalsaLin.Office.Document.Drawing.Picture;
    using DrawingShape = RalsaLin.Office.Document.Drawing.Shape;
    using DrawingTextBox = RalsaLin.Office.Document.Drawing.TextBox;
    using InlineField = RalsaLin.Office.Document.Field;
    using InlineHyperlink = RalsaLin.Office.Document.Hyperlink;
    using External = RalsaLin.Office.Document.Utilities.Diagnostics;
    using VisitorTarget = RalsaLin.Office.Document.Visitors.VisitorTarget;

    internal sealed class TableCellFormatVisitor<T> : RalsaLin.Office.Document.Visitors.ClimbVisitor
    {
        /// <summary>
        /// Assigned once by the constructor, which throws before storing a null delegate, so it is
        /// non-null for the visitor's whole life.
        /// </summary>
        private readonly External.Func<TableCellFormatData, T> resolverFunc;
        private RalsaLin.Office.Document.Tables.TableCell currentCell;
        /// <summary>
        /// TryResolve reads resolvedValue only when isResolved is true; otherwise it hands back
        /// default(U) whatever is stored here.
        /// </summary>
        private T resolvedValue;
        private bool isResolved;

        private TableCellFormatVisitor(External.Func<TableCellFormatData, T> resolverFunc)
        {
            if (null == resolverFunc)
            {
                throw new ArgumentNullException("resolverFunc");
            }

            this.resolverFunc = resolverFunc;
        }

        protected override bool VisitCore(DocumentModel document)
        {
            return true;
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

        protected override bool VisitCore(RalsaLin.Office.Document.Tables.Table table)
        {
            return true;
        }

        protected override bool VisitCore(RalsaLin.Office.Document.Tables.TableRow tableRow)
        {
            return true;
        }

        protected override bool VisitCore(RalsaLin.Office.Document.Tables.TableCell tableCell)
        {
            return true;
        }

        protected override bool VisitCore(InlineField field)
        {
            return true;
        }

        protected override bool VisitCore(InlineHyperlink hyperlink)
        {
            return true;
        }

        protected override bool VisitCore(DrawingShape shape)
        {
            return true;
        }

        protected override bool VisitCore(DrawingTextBox textBox)
        {
            return true;
        }

        protected override bool VisitCore(DrawingPicture picture)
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

        private static IFormatProvider<TableCellFormatData> GetFormatProvider<U>(U item) where U : IFormatProvider<TableCellFormatData>
        {
            return null;
        }

        private static ITableStyleFormatProvider<TableCellFormatData> GetConditionalFormatProvider<U>(U item) where U : ITableStyleFormatProvider<TableCellFormatData>
        {
            return null;
        }

        /// <summary>
        /// The visitor is built as TableCellFormatVisitor&lt;U&gt;, so the result type comes from
        /// the method's U rather than the class's T. Its private fields are still readable here
        /// because they belong to the same generic class. A null resolverFunc throws
        /// ArgumentNullException before any climbing, while startElement is passed on to Climb
        /// without a check here.
        /// </summary>
        public static bool TryResolve<U>(Element startElement, External.Func<TableCellFormatData, U> resolverFunc, out U value)
        {
            if (null == resolverFunc)
            {
                throw new ArgumentNullException("resolverFunc");
            }

            var visitor = new TableCellFormatVisitor<U>(resolverFunc);

            visitor.Climb(startElement);

            if (visitor.isResolved)
            {
                // Already resolved and got a resolved value.
                value = visitor.resolvedValue;

                return true;
            }

            // No resolved format has been found.
            External.Contract.Assume(null == visitor.resolvedValue);
            // When nothing resolved, callers get false with value set to default(U), for example 0
            // for an int lookup or null for a reference type.
            value = default(U);

            return false;
        }
    }
}
