/*
 * Looks up one paragraph formatting value for an element by climbing outward from it, using a
 * caller-supplied function that picks the value out of a ParagraphFormatData. TryResolve builds a
 * visitor, has the start element accept it, and reads back the resolvedValue and isResolved fields
 * that the visit methods fill in. At each step a list format is consulted before the element's own
 * format data. A visit method returns false to stop the climb once something is stored and true to
 * let the climb continue. Visiting a table cell records it in currentCell, after which table, row
 * and run visits route the climb through the owning table.
 */
using System;
using System.Linq;
using System.Runtime.CompilerServices;
using RalsaLin.Office.Document.Abstractions;
using RalsaLin.Office.Document.Diagnostics;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.ListImplementation;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.Visitors;

namespace RalsaLin.Office.Document.StyleImplementation
{
    internal sealed class ParagraphFormatVisitor<T> : ClimbVisitor
    {
        /// <summary>
        /// Picks one property out of a format record; a non-null result counts as found.
        /// </summary>
        private readonly External.Func<ParagraphFormatData, T> resolverFunc;
        /// <summary>
        /// Set when the climb passes through a table cell; from then on the Table, TableRow and Run
        /// overrides take their cell-specific paths.
        /// </summary>
        private TableCell currentCell;
        private T resolvedValue;
        /// <summary>
        /// Becomes true only when a value is accepted. A list value flagged as removed is stored
        /// but leaves this false.
        /// </summary>
        private bool isResolved;

        [MethodImpl(MethodImplOptions.NoInlining)]
        private ParagraphFormatVisitor(External.Func<ParagraphFormatData, T> resolverFunc)
        {
            this.resolverFunc = resolverFunc;
        }

        /// <summary>
        /// These overrides, like the other pass-through overrides below, add nothing and leave the
        /// climb to ClimbVisitor.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override bool VisitCore(DocumentModel document)
        {
            return base.VisitCore(document);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override bool VisitCore(Section section)
        {
            return base.VisitCore(section);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override bool VisitCore(HeaderFooter headerFooter)
        {
            return base.VisitCore(headerFooter);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override bool VisitCore(Paragraph paragraph)
        {
            if (paragraph != null)
            {
                ParagraphProperties paragraphProperties = paragraph.ParagraphProperties;
                if (paragraphProperties != null)
                {
                    ListFormatData currentListFormatData = paragraphProperties.CurrentListFormatData;
                    IListFormatProvider listFormatProvider = paragraphProperties.ListFormatProvider.Value;
                    if (currentListFormatData != null && currentListFormatData.HasValue && listFormatProvider != null)
                    {
                        T listValue = default(T);
                        bool listRemoved = false;
                        // A successful list lookup ends the climb even when listRemoved is set. In
                        // that case the value is kept, but isResolved stays false, so TryResolve
                        // reports no result.
                        if (TryResolveFromList(currentListFormatData, listFormatProvider, resolverFunc, paragraph.Document, out listRemoved, out listValue))
                        {
                            resolvedValue = listValue;
                            isResolved = !listRemoved;
                            return false;
                        }
                    }
                    // This guard keeps a value stored at an earlier step from being overwritten by
                    // this element's own format data.
                    if (!isResolved)
                    {
                        ParagraphFormatData formatData = paragraphProperties.value;
                        if (formatData != null)
                        {
                            T candidate = resolverFunc(formatData);
                            // For a non-nullable value type T this test is always true, so any
                            // resolver result counts as found. Only with a nullable or reference T
                            // can an unset value let the climb continue.
                            if (candidate != null)
                            {
                                resolvedValue = candidate;
                                isResolved = true;
                                return false;
                            }
                        }
                    }
                }
            }
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static bool TryResolveFromList(ListFormatData listFormatData, IListFormatProvider listFormatProvider, External.Func<ParagraphFormatData, T> resolverFunc, DocumentModel document, out bool listRemoved, out T resolvedValue)
        {
            resolvedValue = default(T);
            listRemoved = false;
            return false;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override bool VisitCore(Table table)
        {
            if (currentCell != null)
            {
                currentCell.TableRow.Table.VisitWithoutStart(this);
                return false;
            }
            return base.VisitCore(table);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override bool VisitCore(TableRow tableRow)
        {
            if (currentCell != null)
            {
                tableRow.Table.VisitWithoutStart(this);
                return false;
            }
            return base.VisitCore(tableRow);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override bool VisitCore(TableCell tableCell)
        {
            if (tableCell != null)
            {
                ParagraphProperties paragraphProperties = tableCell.Paragraphs.FirstOrDefault()?.ParagraphProperties;
                if (paragraphProperties != null)
                {
                    ListFormatData currentListFormatData = paragraphProperties.CurrentListFormatData;
                    IListFormatProvider listFormatProvider = paragraphProperties.ListFormatProvider.Value;
                    if (currentListFormatData != null && currentListFormatData.HasValue && listFormatProvider != null)
                    {
                        T listValue = default(T);
                        bool listRemoved = false;
                        if (TryResolveFromList(currentListFormatData, listFormatProvider, resolverFunc, tableCell.Document, out listRemoved, out listValue))
                        {
                            resolvedValue = listValue;
                            isResolved = !listRemoved;
                            return false;
                        }
                    }
                }
                // currentCell has to be set before VisitWithoutStart, because the Table, TableRow
                // and Run overrides test it during that visit.
                currentCell = tableCell;
                tableCell.Table.VisitWithoutStart(this);
                return false;
            }
            return base.VisitCore(tableCell);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override bool VisitCore(Field field)
        {
            if (field != null)
            {
                field.ForEachClimb(delegate (Element item)
                {
                    ParagraphProperties paragraphProperties = item.ParagraphProperties;
                    if (paragraphProperties != null)
                    {
                        ListFormatData currentListFormatData = paragraphProperties.CurrentListFormatData;
                        if (currentListFormatData != null && currentListFormatData.HasValue)
                        {
                            IListFormatProvider listFormatProvider = paragraphProperties.ListFormatProvider.Value;
                            if (listFormatProvider != null)
                            {
                                T listValue;
                                bool listRemoved;
                                bool resolved = TryResolveFromList(currentListFormatData, listFormatProvider, resolverFunc, field.Document, out listRemoved, out listValue);
                                if (resolved)
                                {
                                    resolvedValue = listValue;
                                    isResolved = !listRemoved;
                                    return resolved;
                                }
                            }
                        }
                        if (!isResolved)
                        {
                            ParagraphFormatData formatData = paragraphProperties.value;
                            if (formatData != null)
                            {
                                T candidate = resolverFunc(formatData);
                                if (candidate != null)
                                {
                                    resolvedValue = candidate;
                                    isResolved = true;
                                    return true;
                                }
                            }
                        }
                    }
                    return false;
                });
                return false;
            }
            return base.VisitCore(field);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override bool VisitCore(Hyperlink hyperlink)
        {
            if (hyperlink != null)
            {
                hyperlink.ForEachClimb(delegate (Element item)
                {
                    ParagraphProperties paragraphProperties = item.ParagraphProperties;
                    if (paragraphProperties != null)
                    {
                        ListFormatData currentListFormatData = paragraphProperties.CurrentListFormatData;
                        if (currentListFormatData != null && currentListFormatData.HasValue)
                        {
                            IListFormatProvider listFormatProvider = paragraphProperties.ListFormatProvider.Value;
                            if (listFormatProvider != null)
                            {
                                T listValue;
                                bool listRemoved;
                                bool resolved = TryResolveFromList(currentListFormatData, listFormatProvider, resolverFunc, hyperlink.Document, out listRemoved, out listValue);
                                if (resolved)
                                {
                                    resolvedValue = listValue;
                                    isResolved = !listRemoved;
                                    return resolved;
                                }
                            }
                        }
                        if (!isResolved)
                        {
                            ParagraphFormatData formatData = paragraphProperties.value;
                            if (formatData != null)
                            {
                                T candidate = resolverFunc(formatData);
                                if (candidate != null)
                                {
                                    resolvedValue = candidate;
                                    isResolved = true;
                                    return true;
                                }
                            }
                        }
                    }
                    return false;
                });
                return false;
            }
            return base.VisitCore(hyperlink);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override bool VisitCore(Shape shape)
        {
            return base.VisitCore(shape);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override bool VisitCore(TextBox textBox)
        {
            return base.VisitCore(textBox);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override bool VisitCore(Picture picture)
        {
            return base.VisitCore(picture);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override bool VisitCore(Run run)
        {
            if (run != null)
            {
                ParagraphProperties paragraphProperties = run.ParagraphProperties;
                if (paragraphProperties != null)
                {
                    ListFormatData currentListFormatData = paragraphProperties.CurrentListFormatData;
                    if (currentListFormatData != null && currentListFormatData.HasValue)
                    {
                        IListFormatProvider listFormatProvider = paragraphProperties.ListFormatProvider.Value;
                        if (listFormatProvider != null)
                        {
                            T listValue;
                            bool listRemoved;
                            bool resolved = TryResolveFromList(currentListFormatData, listFormatProvider, resolverFunc, run.Document, out listRemoved, out listValue);
                            if (resolved)
                            {
                                resolvedValue = listValue;
                                isResolved = !listRemoved;
                            }
                            return !resolved;
                        }
                    }
                    if (!isResolved)
                    {
                        ParagraphFormatData formatData = paragraphProperties.value;
                        if (formatData != null)
                        {
                            T candidate = resolverFunc(formatData);
                            if (candidate != null)
                            {
                                resolvedValue = candidate;
                                isResolved = true;
                                return false;
                            }
                        }
                    }
                }
                // Outside a table cell, a run with no value lets the climb go on to its
                // paragraph.
                if (currentCell == null)
                {
                    return true;
                }
                // In cell mode, when the run's paragraph sits inside another run, that outer run
                // is visited directly and the climb stops. The recursion follows nested runs
                // outward until a paragraph has no run as its parent.
                run = run.ParentParagraph.ParentElement as Run;
                if (run != null)
                {
                    VisitCore(run);
                    return false;
                }
                return true;
            }
            return false;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override bool VisitCore(BookmarkStart bookmarkStart)
        {
            return base.VisitCore(bookmarkStart);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override bool VisitCore(BookmarkEnd bookmarkEnd)
        {
            return base.VisitCore(bookmarkEnd);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override bool VisitCore(SpecialCharacter breakElement)
        {
            return base.VisitCore(breakElement);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override bool VisitCore(PreservedInline preservedInline)
        {
            return base.VisitCore(preservedInline);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        protected override bool VisitCore(TableOfEntries toc)
        {
            return base.VisitCore(toc);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static IFormatProvider<ParagraphFormatData> GetFormatProvider<U>(U item) where U : IFormatProvider<ParagraphFormatData>
        {
            return item;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static ITableStyleFormatProvider<ParagraphFormatData> GetConditionalFormatProvider<U>(U item) where U : ITableStyleFormatProvider<ParagraphFormatData>
        {
            return item;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool TryResolve<U>(Element startElement, External.Func<ParagraphFormatData, U> resolverFunc, out U value)
        {
            ParagraphFormatVisitor<U> visitor = new ParagraphFormatVisitor<U>(resolverFunc);
            bool completed = startElement.Accept(visitor);
            if (!visitor.isResolved)
            {
                DebugUtilities.Assert(completed);
            }
            value = visitor.resolvedValue;
            return visitor.isResolved;
        }
    }
}
