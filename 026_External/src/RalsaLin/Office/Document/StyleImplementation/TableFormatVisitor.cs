/*
 * Resolves a table format value for a document element by running a one-shot climbing visitor.
 * TryResolve builds the visitor around the caller's resolverFunc over TableFormatData, lets the
 * inherited Climb start from the given element, and turns the visitor's isResolved and
 * resolvedValue fields into a try-style result. Unlike TableCellFormatVisitor it keeps no
 * current-cell field, only the delegate and the result pair. Each VisitCore override returns true
 * for its element type and leaves the visitor's fields unchanged.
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

    internal sealed class TableFormatVisitor<T> : RalsaLin.Office.Document.Visitors.ClimbVisitor
    {
        /// <summary>
        /// Readonly and non-null once construction finishes, because the constructor throws
        /// ArgumentNullException on null.
        /// </summary>
        private readonly External.Func<TableFormatData, T> resolverFunc;
        private T resolvedValue;
        /// <summary>
        /// False on a new visitor; TryResolve returns true and the stored resolvedValue only when
        /// this is true after Climb.
        /// </summary>
        private bool isResolved;

        /// <summary>
        /// Private, so TryResolve is the only place a visitor is created, and each call builds a
        /// new one for its single lookup.
        /// </summary>
        private TableFormatVisitor(External.Func<TableFormatData, T> resolverFunc)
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

        private static IFormatProvider<TableFormatData> GetFormatProvider<U>(U item) where U : IFormatProvider<TableFormatData>
        {
            return null;
        }

        private static ITableStyleFormatProvider<TableFormatData> GetConditionalFormatProvider<U>(U item) where U : ITableStyleFormatProvider<TableFormatData>
        {
            return null;
        }

        /// <summary>
        /// Checks resolverFunc before creating anything, so a null delegate fails fast without
        /// climbing. The visitor is closed over U, which lets the method pick the result type
        /// independently of the class's T.
        /// </summary>
        public static bool TryResolve<U>(Element startElement, External.Func<TableFormatData, U> resolverFunc, out U value)
        {
            if (null == resolverFunc)
            {
                throw new ArgumentNullException("resolverFunc");
            }

            var visitor = new TableFormatVisitor<U>(resolverFunc);
            visitor.Climb(startElement);

            // The flag is read only after Climb has returned, because the visitor's fields are the
            // only way the climb's result reaches this method.
            if (visitor.isResolved)
            {
                // Already resolved and got a resolved value.
                value = visitor.resolvedValue;

                return true;
            }

            // No resolved format has been found.
            External.Contract.Assume(null == visitor.resolvedValue);
            // An out parameter must be assigned on every path, so the not-found branch sets
            // default(U), such as null for a reference type, and reports false.
            value = default(U);

            return false;
        }
    }
}
