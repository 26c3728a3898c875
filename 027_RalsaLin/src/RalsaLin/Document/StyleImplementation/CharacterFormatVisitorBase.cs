/*
 * Shared resolution logic for the character format visitors, working from an element towards the
 * document. Each VisitCore returns false once resolution has ended and true to let the visit go
 * on. Resolution stops at the first level that yields a value: the element, an enclosing paragraph
 * or its style, or a table's conditional style. The document's defaults come last. currentInline
 * and currentCell are set at lower levels and read later at the paragraph and table levels, so
 * their order matters.
 */
using System;
using RalsaLin.Document.CustomMarkups;
using RalsaLin.Document.Drawing;
using RalsaLin.Document.Tables;
using RalsaLin.Document.Tracking;
using RalsaLin.Document.Utilities.Flyweight;
using RalsaLin.Document.Visitors;

namespace RalsaLin.Document.StyleImplementation
{
    /// <summary>
    /// The base class for all CharacterFormatVisitor classes.
    /// </summary>
    /// <typeparam name="T">Type of the resolved value</typeparam>
    internal abstract class CharacterFormatVisitorBase<T> : ClimbVisitor
    {
        #region Fields

        private readonly Func<CharacterFormatData, T> resolverFunc;
        /// <summary>
        /// Set by derived inline overrides so Paragraph can tell whether the visit came from inside
        /// its own Inlines.
        /// </summary>
        protected Inline currentInline;
        /// <summary>
        /// Recorded at the cell level so the enclosing table's conditional style can pick the
        /// formatting for that cell.
        /// </summary>
        private TableCell currentCell;

        #endregion

        #region Properties

        /// <summary>
        /// Gets the resolved value
        /// </summary>
        protected T ResolvedValue
        {
            get;
            set;
        }

        /// <summary>
        /// Gets a bool indicates whether the value is resolved or not.
        /// </summary>
        protected bool IsResolved
        {
            get;
            set;
        }

        #endregion

        #region Protected Methods

        /// <summary>
        /// Creates the visitor instance.
        /// </summary>
        /// <param name="resolverFunc">Resolver function to pass the character property data.</param>
        protected CharacterFormatVisitorBase(Func<CharacterFormatData, T> resolverFunc)
        {
            this.resolverFunc = resolverFunc;
        }

        #endregion

        #region Protected Overrides

        protected Func<CharacterFormatData, T> ResolverFunc
        {
            get { return resolverFunc; }
        }

        protected override bool VisitCore(DocumentModel document)
        {
            // The document is the final fallback. IsResolved is set to true even when the defaults
            // hold no value, and ResolvedValue is then default(T).
            ResolvedValue = GetFormatProvider(document).Item.TryResolve(resolverFunc, out var value) ? value : default(T);
            IsResolved = true;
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
            // When the recorded inline is not under this paragraph's Inlines, the paragraph's own
            // mark format is tried before its style.
            if (currentInline != null && !currentInline.HasAncestorCollection(paragraph.Inlines))
            {
                if (!ResolveOnElement(GetFormatProvider(paragraph).Item))
                    return false;
            }

            // The paragraph style's character format applies after direct formatting but before
            // enclosing levels.
            var style = ((IFlyweightProvider<ParagraphFormatData>)paragraph).Item.Style;
            if (style != null)
            {
                if (GetFormatProvider(style).TryResolve(ResolverFunc, out var value))
                {
                    ResolvedValue = value;
                    IsResolved = true;
                    return false;
                }
            }
            return true;
        }

        protected override bool VisitCore(Table table)
        {
            var data = ((IFlyweightProvider<TableFormatData>)table).Item;
            if (data.Style != null)
            {
                // The conditional lookup uses the table's style options and the cell recorded
                // earlier, so a cell visit must come before this.
                if (GetConditionalFormatProvider(data.Style).TryResolve(data.StyleOptions, currentCell, resolverFunc, out var value))
                {
                    ResolvedValue = value;
                    IsResolved = true;
                    return false;
                }
            }
            // Returns false even when nothing resolved, so nothing past the table is consulted
            // from here.
            return false;
        }

        protected override bool VisitCore(TableRow tableRow)
        {
            return true;
        }

        protected override bool VisitCore(TableCell tableCell)
        {
            // Keeps the latest cell for the Table step; rows pass through unchanged.
            currentCell = tableCell;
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
            // Returns false without setting a value, so enclosing levels are not consulted from a
            // text box.
            return false;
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

        /// <summary>
        /// Direct formatting wins over the element's character style. For example, a run with no
        /// direct Bold whose style sets Bold to true resolves true from the style. A run with Bold
        /// false resolves false without reading the style.
        /// </summary>
        protected bool ResolveOnElement(CharacterFormatData data)
        {
            if (data.TryResolve(resolverFunc, out var value) ||
                (data.Style != null && GetFormatProvider(data.Style).TryResolve(resolverFunc, out value)))
            {
                ResolvedValue = value;
                IsResolved = true;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Returns the item typed as the interface, so Item and TryResolve can be reached even when
        /// they are implemented explicitly.
        /// </summary>
        protected static IFormatProvider<CharacterFormatData> GetFormatProvider<U>(U item)
            where U : IFormatProvider<CharacterFormatData>
        {
            return item;
        }

        /// <summary>
        /// Same idea as GetFormatProvider, for the table style's conditional lookup.
        /// </summary>
        private static ITableStyleFormatProvider<CharacterFormatData> GetConditionalFormatProvider<U>(U item)
            where U : ITableStyleFormatProvider<CharacterFormatData>
        {
            return item;
        }

        #endregion
    }
}
