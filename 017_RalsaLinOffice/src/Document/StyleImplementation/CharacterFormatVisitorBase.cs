/*
 * Resolves one character formatting value for an element by visiting it and its containers. At
 * each level, resolverFunc is tried on that level's character format or style. A VisitCore that
 * returns false ends the walk, and one that returns true lets it go on. ResolvedValue and
 * IsResolved carry the result out. Derived visitors set currentInline when they visit an inline,
 * and the cell visit records currentCell; the paragraph and table visits then read those fields.
 */
using System;

using RalsaLin.Office.Document.CustomMarkups;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.Tracking;
using RalsaLin.Office.Document.Utilities.Flyweight;
using RalsaLin.Office.Document.Visitors;

namespace RalsaLin.Office.Document.StyleImplementation
{
    /// <summary>
    /// This visitor class operates on a content model until a specific CharacterFormatData
    /// object has been resolved (based on a provided lambda.) Then either that value,
    /// or a null reference will be returned instead.
    /// </summary>
    internal abstract class CharacterFormatVisitorBase<T>: ClimbVisitor
    {
        /// <summary>
        /// Picks the wanted value out of a CharacterFormatData; its TryResolve decides whether that
        /// level supplies the value.
        /// </summary>
        private readonly Func<CharacterFormatData, T> resolverFunc;

        /// <summary>
        /// Inline the walk started from, set by derived visitors; the paragraph visit uses it to
        /// tell whether the paragraph contains it.
        /// </summary>
        protected Inline currentInline;
        
        /// <summary>
        /// Last cell visited, which the table visit passes to the conditional table style to choose
        /// cell-specific formatting.
        /// </summary>
        private TableCell currentCell;

        protected T ResolvedValue { get; set; }

        protected bool IsResolved { get; set; }

        protected CharacterFormatVisitorBase(Func<CharacterFormatData, T> resolverFunc)
        {
            this.resolverFunc = resolverFunc;
        }

        protected Func<CharacterFormatData, T> ResolverFunc
        {
            get { return resolverFunc; }
        }

        /// <summary>
        /// The document is the final fallback. IsResolved is set to true even when nothing
        /// resolves, so a walk that reaches this point yields default(T) and reports success.
        /// </summary>
        protected override bool VisitCore(DocumentModel document)
        {
            ResolvedValue = GetFormatProvider(document).Item.TryResolve(resolverFunc, out T resolvedValue) ? resolvedValue : default(T);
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
            // The paragraph's own character format is tried only when the starting inline is not
            // in this paragraph's Inlines. A run inside the paragraph therefore skips it and goes
            // straight to the paragraph style.
            if ((currentInline != null) && !currentInline.HasAncestorCollection(paragraph.Inlines))
            {
                //if resolved, bail, else go on to check Style
                if (!ResolveOnElement(GetFormatProvider(paragraph).Item))
                           return false;
            }
            // Next comes the character part of the paragraph's style, read through the
            // ParagraphFormatData flyweight.
            var style = ((IFlyweightProvider<ParagraphFormatData>)paragraph).Item.Style;
            if (style != null)
            {
                if (GetFormatProvider(style).TryResolve(ResolverFunc, out T resolvedValue))
                {
                    ResolvedValue = resolvedValue;
                    IsResolved = true;
                    return false;
                }
            }
            return true;
        }
        
        #region Table Properties
        /// <summary>
        /// The walk ends at a table in both cases, whether or not its conditional style supplied
        /// the value. If the style is null or does not resolve, nothing is set.
        /// </summary>
        protected override bool VisitCore(Table table)
        {
            var tableData = ((IFlyweightProvider<TableFormatData>)table).Item;
            if ((tableData.Style != null) && (GetConditionalFormatProvider(tableData.Style).TryResolve(tableData.StyleOptions, currentCell, resolverFunc, out T resolvedValue)))
            {
                ResolvedValue = resolvedValue;
                IsResolved = true;
                return false;
            }
            return false;
        }

        protected override bool VisitCore(TableRow tableRow)
        {
            return true;
        }

        protected override bool VisitCore(TableCell tableCell)
        {
            currentCell = tableCell;
            return true;
        }
        #endregion

        protected override bool VisitCore(Field field)
        {
            return true;
        }

        protected override bool VisitCore(Hyperlink hyperlink)
        {
            return true;
        }

        #region Container Shapes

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

        /// <summary>
        /// Text boxes end the walk, so formatting is not inherited from the text box's containers.
        /// </summary>
        protected override bool VisitCore(TextBox textBox)
        {
            return false;
        }

        protected override bool VisitCore(Picture picture)
        {
            return true;
        }
        #endregion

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

        #region CustomMarkup

        protected override bool VisitCore(BlockContentControl blockContentControl)
        {
            return true;
        }

        protected override bool VisitCore(InlineContentControl inlineContentControl)
        {
            return true;
        }
        #endregion

        protected override bool VisitCore(Chart chart)
        {
            return true;
        }

        #region AnnotationMarkup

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
        #endregion       

        protected override bool VisitCore(MoveRangeSeparator moveRangeSeparator)
        {
            return true;
        }

        protected override bool VisitCore(AlignmentTab alignmentTab)
        {
            return true;
        }

        #region Protected Methods

        /// <summary>
        /// Tries the element's own data first and then its character style. It returns false when
        /// the value is found, so callers can return the result to stop, or go on to the next level
        /// when it is true.
        /// </summary>
        protected bool ResolveOnElement(CharacterFormatData data)
        {
            if ((data.TryResolve(resolverFunc, out T resolvedValue)) || (data.Style != null && GetFormatProvider(data.Style).TryResolve(resolverFunc, out resolvedValue)))
            {
                ResolvedValue = resolvedValue;
                IsResolved = true;
                return false;
            }
            return true;
        }

        #endregion

        #region Private Methods

        /// <summary>
        /// Casts an element to its IFormatProvider&lt;CharacterFormatData&gt; view, so Item and
        /// TryResolve bind to the character format even when the element provides other formats as
        /// well.
        /// </summary>
        protected static IFormatProvider<CharacterFormatData> GetFormatProvider<U>(U item) where U : IFormatProvider<CharacterFormatData>
        {
            return item;
        }

        private static ITableStyleFormatProvider<CharacterFormatData> GetConditionalFormatProvider<U>(U item) where U : ITableStyleFormatProvider<CharacterFormatData>
        {
            return item;
        }
        #endregion
    }
}
