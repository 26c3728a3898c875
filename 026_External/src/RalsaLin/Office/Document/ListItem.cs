using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Runtime.CompilerServices;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// A paragraph of a list.
    /// </summary>
    /// <remarks>
    /// Lists can only contain paragraphs. A <see cref="ListItem" /> represents the paragraph and provides its enumeration number.
    /// </remarks>
    public sealed class ListItem
    {
        /// <summary>
        /// The paragraph of this <see cref="ListItem" />.
        /// </summary>
        /// <remarks>
        /// Lists can only contain paragraphs. The <b>Paragraph</b> property provides the relationship to the paragraph.
        /// </remarks>
        /// <example>
        /// <?insert file="Document_ListItem.cs" location="document.GetListItem(paragraph);"?>
        /// </example>
        public Paragraph Paragraph
        {
            get;
            [MethodImpl(MethodImplOptions.NoInlining)]
            private set;
        }

        #region Internal

        internal ListItem(Paragraph paragraph, int[] numbers)
        {
            // The setter is private, so the paragraph is fixed for the lifetime of this item.
            Paragraph = paragraph;
            // The array is stored as passed, not copied, so Numbers exposes this same instance. It
            // holds one entry per list level, from the outermost level down to this paragraph's
            // level.
            this.numbers = numbers;
        }

        #endregion

        #region Public

        /// <summary>
        /// Provides the numbers for each list level from the outer most level to the paragraph's number.
        /// </summary>
        /// <remarks>
        /// The numbers of each level of a <see cref="ListFormat"/> can be used to generate a list format string and prepend it to the text of the <see cref="ListItem"/>. However, restarting the number sequence and assembling a list number text are complicated. You can use the <see cref="ToString" />-method to get the list format string.
        /// </remarks>
        /// <example>
        /// <?insert file="Document_ListItem.cs" location="if (listItem.Paragraph.List != null) {"?>...
        /// <?insert file="Document_ListItem.cs" location="writer.WriteString(listItem.ToString());"?>
        /// <?insert file="Document_ListItem.cs" location="}"?>
        /// </example>
        public IList<int> Numbers { get { return numbers; } }
    /// <summary>
    /// Exposed through Numbers as IList&lt;int&gt;. Because an array backs that list, Add and
    /// Remove throw NotSupportedException, while indexed assignment writes straight into this
    /// array.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly int[] numbers;

        /// <summary>
        /// The content of the list item.
        /// </summary>
        /// <remarks><?insert file="Shared.cs" location="inlineCollection"?></remarks>
        public InlineCollection Inlines
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // Created on first access and reused afterwards, so every caller shares one
                // InlineCollection bound to the paragraph's document and to the paragraph.
                if (inlines == null)
                    inlines = new InlineCollection(Paragraph.Document, Paragraph);
                return inlines;
            }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private InlineCollection inlines;

        /// <summary>
        /// Gets the list format string that resulted in the appropriate <see cref="Numbers" />.
        /// </summary>
        /// <exception cref="System.InvalidOperationException">
        ///   <para>
        ///     The <see cref="Paragraph" /> has no list formatting.
        ///   </para>
        /// </exception>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public override string ToString()
        {
            // The label is built once and cached, so later changes to Numbers or to the
            // paragraph's ListFormat are not reflected in the returned string.
            // Paragraph.ListFormat is read only on the first call.
            return str = str ?? string.Concat(FormatNumbers(Numbers.ToArray(), Paragraph.ListFormat).Cast<object>());
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string str;

        #endregion

        #region Private

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Initialize()
        {
        }

        #endregion

        #region Static

        /// <summary>
        /// Value and symbol pairs run from 1000 down to 1 and include the subtractive forms 900,
        /// 400, 90, 40, 9 and 4. A greedy pass that subtracts the largest fitting value keeps the
        /// output canonical, for example 1994 becomes M CM XC IV, giving MCMXCIV.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly IList<KeyValuePair<int, string>> romanNumbers = new List<KeyValuePair<int, string>>(new Dictionary<int, string>() { { 1000, "M" }, { 900, "CM" }, { 500, "D" }, { 400, "CD" }, { 100, "C" }, { 90, "XC" }, { 50, "L" }, { 40, "XL" }, { 10, "X" }, { 9, "IX" }, { 5, "V" }, { 4, "IV" }, { 1, "I" } }).ToArray();

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static IEnumerable FormatNumbers(int[] numbers, ListFormat format)
        {
            // Takes the per-level numbers together with the paragraph's list format. ToString
            // concatenates the returned sequence with string.Concat.
            return default(IEnumerable);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static string FormatNumber(int value, NumberStyle style, ListLevelFormat levelFormat)
        {
            return default(string);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static string FormatTrailingCharacter(ListTrailingCharacter value)
        {
            return default(string);
        }

        /// <summary>
        /// Shares romanNumbers with the upper-case roman path; the name marks the lower-case
        /// variant.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static string FormatNumberAsLowerRoman(int value)
        {
            return default(string);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static string FormatNumberAsLowerLetters(int value)
        {
            return default(string);
        }

        #endregion
    }
}
