/*
 * A value type wrapping the operand of a text-showing operator, which is either one PDF string or
 * an array mixing strings with numeric position adjustments. A one-element array holding a string
 * is stored as that string, so it compares equal to, and is shown the same way as, the plain
 * string. Measurement, Unicode conversion and text extraction all walk a PdfContentCharEnumerator
 * to the end and then read the totals it has accumulated. Equality and hashing are structural,
 * item by item for arrays, and Show selects the plain or kerned showing call from the stored
 * value's type.
 */
using RalsaLin.Office.Pdf.Objects;
using System;
using System.Diagnostics;
using System.Text;

namespace RalsaLin.Office.Pdf.Content.Text
{
    internal struct PdfEncodedContentString : IEquatable<PdfEncodedContentString>
    {
        #region Static Methods
        /// <summary>
        /// The public factories reject null and empty input; the internal constructors accept
        /// either without checks.
        /// </summary>
        public static PdfEncodedContentString Create(PdfString value)
        {
            if (value == null)
                throw new ArgumentNullException(nameof(value));
            if (value.Length == 0)
                throw new ArgumentException("Value is empty.", nameof(value));

            return new PdfEncodedContentString(value);
        }
        /// <summary>
        /// When the value is still an array after construction, it is marked deeply read-only,
        /// which keeps fixed the items that equality and hashing are computed from. A one-element
        /// string array is collapsed by the constructor and is not marked.
        /// </summary>
        public static PdfEncodedContentString Create(PdfArray value)
        {
            if (value == null)
                throw new ArgumentNullException(nameof(value));
            if (value.Count == 0)
                throw new ArgumentException("Value is empty.", nameof(value));

            var encodedString = new PdfEncodedContentString(value);

            var boundValue = encodedString.ValueOrEmpty;

            if (boundValue.ObjectType == PdfBasicObjectType.Array)
                ((PdfArray)boundValue).SetDeepReadOnly();

            return encodedString;
        }
        #endregion

        #region Construtors
        internal PdfEncodedContentString(PdfString value)
        {
            this.value = value;
        }
        internal PdfEncodedContentString(PdfArray value)
        {
            // For example, [(abc)] is stored as (abc), while [-120 (abc)] stays an array because
            // it has two items.
            if (value.Count == 1)
            {
                var item = value[0];

                if (item.ObjectType == PdfBasicObjectType.String)
                {
                    this.value = (PdfString)item;
                    return;
                }
            }

            this.value = value;
        }
        #endregion

        #region Fields
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfBasicObject value;
        #endregion

        #region Properties
        /// <summary>
        /// Gets a PDF basic object, or an empty literal string if this encoded string has no value.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfBasicObject ValueOrEmpty => this.value ?? PdfString.EmptyLiteral;

        /// <summary>
        /// Gets a value that indicates whether this encoded string contains text or not.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsEmpty
        {
            get
            {
                // Any value that is neither a string nor an array counts as empty. An array
                // holding only numbers, such as [-100], is not empty, because only Count is
                // checked.
                switch (this.ValueOrEmpty)
                {
                    case PdfString str: return str.Length == 0;
                    case PdfArray array: return array.Count == 0;
                }

                return true;
            }
        }
        /// <summary>
        /// Gets the amount of positioned adjustment in the beginning of this encoded string.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal double InitialPositionAdjustment
        {
            // Sums the leading numbers up to the first non-number. For example, [-50 -20 (A) 30]
            // gives -70, and a plain string gives 0.
            get
            {
                double adjust = 0;

                if (value?.ObjectType == PdfBasicObjectType.Array)
                {
                    var array = (PdfArray)value;

                    for (int i = 0; i < array.Count; ++i)
                    {
                        var item = array[i];

                        if (item.ObjectType != PdfBasicObjectType.Number)
                            break;

                        adjust += ((PdfNumber)item).Value;
                    }
                }

                return adjust;
            }
        }
        #endregion

        #region Methods
        /// <summary>
        /// Steps back from itemIndex over trailing numbers, but not past startItemIndex, and counts
        /// the items from the start through the last non-number. For example, with [(A) -30 (B) 10
        /// 20], start 0 and itemIndex 4, it stops at 2 and returns 3; a range of only numbers gives
        /// 0. The value must be an array, or the cast throws.
        /// </summary>
        internal int GetItemCount(int itemIndex, int startItemIndex)
        {
            var array = (PdfArray)value;

            while (itemIndex >= startItemIndex && array[itemIndex].ObjectType == PdfBasicObjectType.Number)
                --itemIndex;

            return itemIndex - startItemIndex + 1;
        }
        /// <summary>
        /// A count of 1 requires the item at itemIndex to be a string, or the cast throws. Longer
        /// ranges are copied into a new array that is not marked read-only.
        /// </summary>
        internal PdfEncodedContentString Substring(int itemIndex, int itemCount)
        {
            var array = (PdfArray)this.ValueOrEmpty;

            if (itemCount == 1)
                return new PdfEncodedContentString((PdfString)array[itemIndex]);

            var items = PdfArray.Create(itemCount);

            for (int i = 0; i < itemCount; ++i)
                items.Add(array[itemIndex + i]);

            return new PdfEncodedContentString(items);
        }
        /// <inheritdoc/>
        public override string ToString()
        {
            var thisValue = this.ValueOrEmpty;

            switch (thisValue.ObjectType)
            {
                case PdfBasicObjectType.String: return thisValue.DebuggerDisplayValue;
                case PdfBasicObjectType.Array:
                    {
                        var array = (PdfArray)thisValue;
                        var sb = StringBuilderCache.Acquire(16);

                        sb.Append('[');

                        for (int i = 0; i < array.Count; ++i)
                            sb.Append(array[i].DebuggerDisplayValue).Append(' ');

                        // Removes the separator left after the last item, so [(A) -30] has no
                        // space before the closing bracket.
                        if (array.Count > 0)
                            sb.Length--;

                        sb.Append(']');

                        return StringBuilderCache.ReleaseAndToString(sb);
                    }
            }

            return base.ToString();
        }
        public bool Equals(PdfEncodedContentString other)
        {
            var thisValue = this.ValueOrEmpty;
            var otherValue = other.ValueOrEmpty;

            // Values of different types are never equal. Strings are compared with
            // PdfString.Equals and arrays item by item in order.
            if (thisValue.ObjectType != otherValue.ObjectType)
                return false;

            switch (thisValue.ObjectType)
            {
                case PdfBasicObjectType.String: return ((PdfString)thisValue).Equals(otherValue);

                case PdfBasicObjectType.Array:
                    {
                        var thisArray = (PdfArray)thisValue;
                        var otherArray = (PdfArray)otherValue;

                        if (thisArray.Count != otherArray.Count)
                            return false;

                        for (int i = 0; i < thisArray.Count; ++i)
                        {
                            if (!thisArray[i].Equals(otherArray[i]))
                                return false;
                        }

                        return true;
                    }
            }

            return false;
        }
        /// <inheritdoc/>
        public override bool Equals(object obj)
        {
            if (obj is PdfEncodedContentString other)
                return this.Equals(other);

            return false;
        }
        /// <inheritdoc/>
        public override int GetHashCode()
        {
            var thisValue = this.ValueOrEmpty;

            switch (thisValue.ObjectType)
            {
                // Matches Equals: a string uses its own hash, and an array combines its item
                // hashes in order, so the same items in another order usually hash differently.
                case PdfBasicObjectType.String: return thisValue.GetHashCode();
                case PdfBasicObjectType.Array:
                    {
                        var thisArray = (PdfArray)thisValue;
                        var hashCode = new HashCode();

                        for (int i = 0; i < thisArray.Count; ++i)
                            hashCode.Add(thisArray[i].GetHashCode());

                        return hashCode.ToHashCode();
                    }
            }

            return base.GetHashCode();
        }
        internal void Show(IPdfContentContext context)
        {
            // Only a string or an array produces output; any other value type shows nothing.
            switch (this.ValueOrEmpty.ObjectType)
            {
                case PdfBasicObjectType.String: context.ShowText(this); break;
                case PdfBasicObjectType.Array: context.ShowKernedText(this); break;
            }
        }
        /// <summary>
        /// Moves the text matrix along the axis the enumerator reports, by the total displacement,
        /// and returns whether that displacement was defined.
        /// </summary>
        internal bool AppendDisplacement(ref PdfMatrix textTransform, PdfTextFormatData textFormat)
        {
            double displacement = this.CalculateDisplacement(textFormat, out bool isVertical, out bool defined);

            if (isVertical)
                textTransform.TranslateVertical(displacement);
            else
                textTransform.TranslateHorizontal(displacement);

            return defined;
        }
        internal double CalculateDisplacement(PdfTextFormatData textFormat, out bool isVertical, out bool defined)
        {
            // The loop body is empty because the enumerator accumulates the totals itself;
            // IsVertical, DisplacementDefined and Displacement are read only after the walk ends.
            using (var enumerator = this.GetEnumerator(textFormat, calculateDisplacements: true))
            {
                while (enumerator.MoveNext())
                {
                }

                isVertical = enumerator.IsVertical;
                defined = enumerator.DisplacementDefined;

                return enumerator.Displacement;
            }
        }
        internal string ToUnicode(PdfTextFormatData textFormat)
        {
            using (var enumerator = this.GetEnumerator(textFormat, calculateUnicode: true))
            {
                while (enumerator.MoveNext())
                {
                }

                // Because only Unicode calculation is enabled, the enumerator's Displacement is
                // not read here.
                return enumerator.Unicode;
            }
        }
        /// <summary>
        /// Appends the decoded text, inserting a space where the gap before a character reaches
        /// textFormat.SpaceDisplacement. The gap is this character's start, from the running
        /// displacement less its scaled position adjustment, minus the previous character's start
        /// plus its scaled width. When the running displacement equals that previous end, the gap
        /// reduces to minus the adjustment times the factor; for example, an adjustment of -300
        /// with a factor of 0.01 gives 3. No space is added after a trailing space or before a
        /// character whose Unicode starts with one.
        /// </summary>
        internal void AppendText(PdfTextFormatData textFormat, StringBuilder sb)
        {
            var charSpacingFactor = textFormat.DisplacementFactor;
            var spaceDisplacement = textFormat.SpaceDisplacement;

            double displacement;
            double previousDisplacement, previousPositionAdjustment, currentPositionAdjustment;

            using (var charEnumerator = this.GetEnumerator(textFormat, calculateDisplacements: true, calculateUnicode: true))
            {
                previousPositionAdjustment = currentPositionAdjustment = 0;
                // The starting width is read from the enumerator before the first MoveNext.
                previousDisplacement = charEnumerator.Displacement;

                while (charEnumerator.MoveNext())
                {
                    currentPositionAdjustment -= charEnumerator.Current.PositionAdjustment * charSpacingFactor;

                    if (sb.Length == 0 || !PdfLogicalOrderTextExtractor.IsSpace(sb[sb.Length - 1]))
                    {
                        if (!charEnumerator.CurrentUnicodeStartsWithSpace)
                        {
                            displacement = currentPositionAdjustment - (previousPositionAdjustment + previousDisplacement);

                            // The sign is flipped for vertical text so that the same comparison
                            // against the threshold applies.
                            if (charEnumerator.IsVertical)
                                displacement = -displacement;

                            if (displacement >= spaceDisplacement)
                                sb.Append(' ');
                        }
                    }

                    charEnumerator.AppendCurrentUnicode(sb);

                    previousPositionAdjustment = currentPositionAdjustment;
                    // The width is scaled by the same factor as the adjustments, so both terms of
                    // the gap are in the same units.
                    previousDisplacement = charEnumerator.Current.Displacement * charSpacingFactor;
                    // The enumerator's running total becomes the base for the next character, from
                    // which its own position adjustment is then subtracted.
                    currentPositionAdjustment = charEnumerator.Displacement;
                }
            }
        }
        /// <summary>
        /// The flags choose which work the enumerator does, so a caller should read Displacement
        /// only with calculateDisplacements set and Unicode only with calculateUnicode set.
        /// </summary>
        internal PdfContentCharEnumerator GetEnumerator(PdfTextFormatData textFormat,
            bool calculateDisplacements = false, bool calculateUnicode = false)
        {
            return new PdfContentCharEnumerator(this.ValueOrEmpty, textFormat, calculateDisplacements, calculateUnicode);
        }
        #endregion

        #region Static Operators
        /// <summary>
        /// Both operators delegate to the structural Equals, so a default instance compares like an
        /// empty literal string.
        /// </summary>
        public static bool operator ==(PdfEncodedContentString first, PdfEncodedContentString second)
        {
            return first.Equals(second);
        }
        public static bool operator !=(PdfEncodedContentString first, PdfEncodedContentString second)
        {
            return !(first == second);
        }
        #endregion
    }
}
