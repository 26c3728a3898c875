/*
 * Holds a buffer that maps Paragraph keys to ListItem values for one DocumentModel, which is fixed
 * at construction and never reassigned. Nested helper types carry the numbering state: Sequence
 * keeps per-ListStyle arrays of ListLevelNumber entries, restart lists and start overrides.
 * ListLevelNumber wraps a nullable integer. Enumerator pairs the collection with an inner ListItem
 * enumerator so callers can walk the buffered items with foreach.
 */
using System.Collections.Generic;
using System;
using System.Collections;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.CompilerServices;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Synchronized buffer of all <see cref="ListItem" />s of a <see cref="DocumentModel" />.
    /// </summary>
    internal sealed class ListItemCollection : IEnumerable<ListItem>
    {

        /// <summary>
        /// Numbering state shared across list paragraphs; its dictionaries are keyed by ListStyle
        /// or ListLevelFormat, so state stored for one style or level format is kept apart from
        /// another's.
        /// </summary>
        private sealed class Sequence
        {
            /// <summary>
            /// One array of ListLevelNumber entries per ListStyle; the dictionary holds at most one
            /// array per style, because Add throws on a duplicate key.
            /// </summary>
            private readonly IDictionary<ListStyle, ListLevelNumber[]> numbers = new Dictionary<ListStyle, ListLevelNumber[]>();

            /// <summary>
            /// Per ListStyle, an array of lists of ListLevelNumber; AddRestartLevel and
            /// RestartLevels both take a ListStyle together with an integer level, which matches
            /// this per-style, per-level layout.
            /// </summary>
            private readonly IDictionary<ListStyle, IList<ListLevelNumber>[]> lvlRestarts = new Dictionary<ListStyle, IList<ListLevelNumber>[]>();

            /// <summary>
            /// Values are typed as object, so each ListLevelFormat key can hold any value,
            /// including null; a null ListLevelFormat key is rejected by Dictionary.
            /// </summary>
            private readonly IDictionary<ListLevelFormat, object> startOverrides = new Dictionary<ListLevelFormat, object>();

            /// <summary>
            /// Plain int field, so it reads as zero until something assigns it.
            /// </summary>
            private int previousLevelNumber;

            [MethodImpl(MethodImplOptions.NoInlining)]
            public int[] GetNumbers(ListFormat listFormat)
            {
                return default(int[]);
            }

            #region Private

            [MethodImpl(MethodImplOptions.NoInlining)]
            private void AddRestartLevel(ListStyle listStyle, int lvl, ListLevelNumber number)
            {
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            private void RestartLevels(ListStyle listStyle, int lvl)
            {
            }

            #endregion
        }

        /// <summary>
        /// Wraps one level's number as a mutable object, so the same instance can sit in both the
        /// numbers arrays and the restart lists of Sequence.
        /// </summary>
        private sealed class ListLevelNumber
        {
            /// <summary>
            /// Nullable, so a level can hold no number at all, which is a different state from a
            /// stored zero.
            /// </summary>
            public int? Value
            {
                [MethodImpl(MethodImplOptions.NoInlining)]
                get;
                [MethodImpl(MethodImplOptions.NoInlining)]
                set;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            public ListLevelNumber(int value)
            {
            }
        }
        /// <summary>
        /// Readonly owner document, assigned once in the constructor.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly DocumentModel document;
        /// <summary>
        /// One ListItem per Paragraph key; a repeated Add with the same key throws, while the
        /// indexer setter replaces the entry.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IDictionary<Paragraph, ListItem> listItems = new Dictionary<Paragraph, ListItem>();

        #region Internal

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal ListItemCollection(DocumentModel document)
        {
            this.document = document;
        }
        #endregion

        #region Public

        /// <summary>
        /// Gets a list item from a <see cref="Paragraph" />.
        /// </summary>
        /// <exception cref="DocumentException">
        ///   <para>
        ///     The list item couldn't be calculated.
        ///   </para>
        /// </exception>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public ListItem GetListItem(Paragraph paragraph)
        {
            return default(ListItem);
        }

        /// <summary>
        /// Returns an enumerator that iterates through the document's list items.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public IEnumerator<ListItem> GetEnumerator()
        {
            return default(IEnumerator<ListItem>);
        }

        #endregion

        #region Private

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static ElementType GetLayer(Element element)
        {
            return default(ElementType);
        }

        /// <summary>
        /// Implements both the generic and the non-generic IEnumerator, so it serves typed foreach
        /// loops as well as callers that only know IEnumerable.
        /// </summary>
        private sealed class Enumerator : IEnumerator<ListItem>, IDisposable, IEnumerator
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly ListItemCollection listItems;
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly IEnumerator<ListItem> enumerator;

            [MethodImpl(MethodImplOptions.NoInlining)]
            public Enumerator(ListItemCollection listItems)
            {
                // Keeps the owning collection; the inner enumerator field is readonly, so it can
                // only be assigned in this constructor.
                this.listItems = listItems;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            public void Dispose()
            {
            }
            public ListItem Current
            {
                [MethodImpl(MethodImplOptions.NoInlining)]
                get
                {
                    return default(ListItem);
                }
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            public bool MoveNext()
            {
                return default(bool);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            public void Reset()
            {
            }
            object IEnumerator.Current
            {
                [MethodImpl(MethodImplOptions.NoInlining)]
                get
                {
                    return default(object);
                }
            }
        }

        /// <summary>
        /// Required because IEnumerable&lt;ListItem&gt; inherits the non-generic IEnumerable; the
        /// explicit form keeps it off the public surface.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        IEnumerator IEnumerable.GetEnumerator()
        {
            return default(IEnumerator);
        }

        #endregion
    }
}
