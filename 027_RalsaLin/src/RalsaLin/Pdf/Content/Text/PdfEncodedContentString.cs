/*
 * Holds the operand of a text-showing operator: either one PdfString or a PdfArray that mixes
 * strings with numeric position adjustments. A null value (the default struct) is read as an empty
 * literal string through ValueOrEmpty. Measuring, Unicode extraction and plain-text building all
 * run a PdfContentCharEnumerator over the value with a text format; they differ only in whether
 * displacements, Unicode or both are computed. Equality and hashing compare strings directly and
 * arrays item by item in order.
 */
using RalsaLin.Pdf.Objects;
using System;
using System.Diagnostics;
using System.Text;

namespace RalsaLin.Pdf.Content.Text
{
    internal struct PdfEncodedContentString : IEquatable<PdfEncodedContentString>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfBasicObject value;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfBasicObject ValueOrEmpty => value ?? PdfString.EmptyLiteral;

        /// <summary>
        /// Rejects null and zero-length strings, so a wrapper built here is never empty.
        /// </summary>
        public static PdfEncodedContentString Create(PdfString value)
        {
            if (value == null)
            {
                throw new ArgumentNullException(nameof(value));
            }
            if (value.Length == 0)
            {
                throw new ArgumentException("Value is empty.", nameof(value));
            }

            return new PdfEncodedContentString(value);
        }

        /// <summary>
        /// Rejects null and empty arrays. A one-string array collapses to that string in the
        /// constructor, so deep read-only is applied only when an array is actually kept; in the
        /// collapsed case the array is not marked.
        /// </summary>
        public static PdfEncodedContentString Create(PdfArray value)
        {
            if (value == null)
            {
                throw new ArgumentNullException(nameof(value));
            }
            if (value.Count == 0)
            {
                throw new ArgumentException("Value is empty.", nameof(value));
            }

            var encodedContentString = new PdfEncodedContentString(value);
            PdfBasicObject valueOrEmpty = encodedContentString.ValueOrEmpty;
            if (valueOrEmpty.ObjectType == PdfBasicObjectType.Array)
            {
                ((PdfArray)valueOrEmpty).SetDeepReadOnly();
            }

            return encodedContentString;
        }

        internal PdfEncodedContentString(PdfString value)
        {
            this.value = value;
        }

        /// <summary>
        /// Example: [(Hi)] is stored as the string (Hi), while [(A) -120 (B)] stays an array.
        /// </summary>
        internal PdfEncodedContentString(PdfArray value)
        {
            if (value.Count == 1)
            {
                PdfBasicObject firstItem = value[0];
                if (firstItem.ObjectType == PdfBasicObjectType.String)
                {
                    this.value = (PdfString)firstItem;
                    return;
                }
            }

            this.value = value;
        }

        /// <summary>
        /// An array holding only numbers is not empty by this test.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsEmpty
        {
            get
            {
                PdfBasicObject value = ValueOrEmpty;
                switch (value.ObjectType)
                {
                    case PdfBasicObjectType.String: return ((PdfString)value).Length == 0;
                    case PdfBasicObjectType.Array: return ((PdfArray)value).Count == 0;
                    default: return true;
                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal double InitialPositionAdjustment
        {
            // Sums the numbers that come before the first non-number item. Example: [-50 20 (A)
            // 10] gives -30. A string value gives 0.
            get
            {
                double result = 0;
                if (value?.ObjectType == PdfBasicObjectType.Array)
                {
                    PdfArray array = (PdfArray)value;
                    for (int index = 0; index < array.Count; index++)
                    {
                        PdfBasicObject item = array[index];
                        if (item.ObjectType != PdfBasicObjectType.Number)
                        {
                            break;
                        }
                        result += ((PdfNumber)item).Value;
                    }
                }
                return result;
            }
        }

        /// <summary>
        /// Walks back from itemIndex past numeric items and returns how many items run from
        /// startItemIndex to the last non-number. Example: [(A) -50 (B) 10] with itemIndex 3 and
        /// start 0 gives 3. The value must be an array, or the cast throws.
        /// </summary>
        internal int GetItemCount(int itemIndex, int startItemIndex)
        {
            PdfArray array = (PdfArray)value;
            while (itemIndex >= startItemIndex && array[itemIndex].ObjectType == PdfBasicObjectType.Number)
            {
                itemIndex--;
            }

            return itemIndex - startItemIndex + 1;
        }

        /// <summary>
        /// With itemCount 1 the item at itemIndex must be a string, or the cast throws. A longer
        /// slice copies the items into a new array, which is not made read-only.
        /// </summary>
        internal PdfEncodedContentString Substring(int itemIndex, int itemCount)
        {
            var valueArray = (PdfArray)ValueOrEmpty;
            if (itemCount == 1)
            {
                return new PdfEncodedContentString((PdfString)valueArray[itemIndex]);
            }

            var newValueArray = PdfArray.Create(itemCount);
            for (int i = 0; i < itemCount; i++)
            {
                newValueArray.Add(valueArray[itemIndex + i]);
            }
            return new PdfEncodedContentString(newValueArray);
        }

        public override string ToString()
        {
            PdfBasicObject valueOrEmpty = ValueOrEmpty;
            // An array prints its items separated by spaces inside brackets, and the trailing
            // space is removed before the closing bracket.
            switch (valueOrEmpty.ObjectType)
            {
                case PdfBasicObjectType.String: return valueOrEmpty.DebuggerDisplayValue;
                case PdfBasicObjectType.Array:
                    var array = (PdfArray)valueOrEmpty;
                    var sb = StringBuilderCache.Acquire(16);
                    sb.Append('[');
                    for (int i = 0; i < array.Count; i++)
                    {
                        sb.Append(array[i].DebuggerDisplayValue).Append(' ');
                    }
                    if (array.Count > 0)
                    {
                        sb.Length--;
                    }
                    sb.Append(']');
                    return StringBuilderCache.ReleaseAndToString(sb);
                default:
                    return base.ToString();
            }
        }

        public bool Equals(PdfEncodedContentString other)
        {
            PdfBasicObject valueOrEmpty = ValueOrEmpty;
            PdfBasicObject valueOrEmpty2 = other.ValueOrEmpty;
            // Values of different kinds, string against array, are never equal.
            if (valueOrEmpty.ObjectType != valueOrEmpty2.ObjectType)
            {
                return false;
            }

            switch (valueOrEmpty.ObjectType)
            {
                case PdfBasicObjectType.String: return ((PdfString)valueOrEmpty).Equals(valueOrEmpty2);
                case PdfBasicObjectType.Array:
                    PdfArray array = (PdfArray)valueOrEmpty;
                    PdfArray otherArray = (PdfArray)valueOrEmpty2;
                    if (array.Count != otherArray.Count)
                    {
                        return false;
                    }
                    for (int i = 0; i < array.Count; i++)
                    {
                        if (!array[i].Equals(otherArray[i]))
                        {
                            return false;
                        }
                    }
                    return true;
            }

            return false;
        }

        public override bool Equals(object obj)
        {
            if (!(obj is PdfEncodedContentString)) return false;
            PdfEncodedContentString other = (PdfEncodedContentString)obj;
            return Equals(other);
        }

        public override int GetHashCode()
        {
            PdfBasicObject valueOrEmpty = ValueOrEmpty;
            switch (valueOrEmpty.ObjectType)
            {
                // Item hashes are combined in order, matching the item-by-item comparison in
                // Equals.
                case PdfBasicObjectType.String: return valueOrEmpty.GetHashCode();
                case PdfBasicObjectType.Array:
                    PdfArray array = (PdfArray)valueOrEmpty;
                    var hashCode = new HashCode();
                    for (int i = 0; i < array.Count; i++)
                    {
                        hashCode.Add(array[i].GetHashCode());
                    }
                    return hashCode.ToHashCode();
            }
            return base.GetHashCode();
        }

        /// <summary>
        /// Strings go to ShowText and arrays to ShowKernedText; any other value type shows nothing.
        /// </summary>
        internal void Show(IPdfContentContext context)
        {
            switch (ValueOrEmpty.ObjectType)
            {
                case PdfBasicObjectType.String:
                    context.ShowText(this);
                    break;
                case PdfBasicObjectType.Array:
                    context.ShowKernedText(this);
                    break;
            }
        }

        /// <summary>
        /// Moves the text matrix by the total displacement along the vertical or horizontal axis,
        /// as reported by the enumerator, and returns whether the displacement was defined.
        /// </summary>
        internal bool AppendDisplacement(ref PdfMatrix textTransform, PdfTextFormatData textFormat)
        {
            double dx = CalculateDisplacement(textFormat, out bool isVertical, out bool defined);
            if (isVertical)
            {
                textTransform.TranslateVertical(dx);
            }
            else
            {
                textTransform.TranslateHorizontal(dx);
            }
            return defined;
        }

        internal double CalculateDisplacement(PdfTextFormatData textFormat, out bool isVertical, out bool defined)
        {
            // The enumerator accumulates its totals as it advances, so it is run to the end before
            // they are read. Unicode is not computed here.
            using (var chars = GetEnumerator(textFormat, true, false))
            {
                while (chars.MoveNext()) { }
                isVertical = chars.IsVertical;
                defined = chars.DisplacementDefined;
                return chars.Displacement;
            }
        }

        internal string ToUnicode(PdfTextFormatData textFormat)
        {
            // Runs the enumerator to the end with displacements turned off and returns the
            // collected Unicode.
            using (var chars = GetEnumerator(textFormat, false, true))
            {
                while (chars.MoveNext()) { }
                return chars.Unicode;
            }
        }

        /// <summary>
        /// Adds a space before a character when the gap since the previous character reaches
        /// spaceDisplacement, unless sb already ends in a space or the character itself starts with
        /// a space. Example: the previous character starts at 0 with width 5, the total is 5, and
        /// the current adjustment is -300 with factor 0.01. currentAdvanceX is then 8 and the gap
        /// is 3, so a space is added when spaceDisplacement is 2.5.
        /// </summary>
        internal void AppendText(PdfTextFormatData textFormat, StringBuilder sb)
        {
            double factor = textFormat.DisplacementFactor;
            double spaceDisplacement = textFormat.SpaceDisplacement;
            using (PdfContentCharEnumerator charEnumerator = GetEnumerator(textFormat, true, true))
            {
                double startAdvanceX, currentAdvanceX;
                startAdvanceX = currentAdvanceX = 0;
                // Read before the first MoveNext, so the first gap is measured from the
                // enumerator's starting total.
                double displacement = charEnumerator.Displacement;
                while (charEnumerator.MoveNext())
                {
                    currentAdvanceX -= charEnumerator.Current.PositionAdjustment * factor;
                    if (sb.Length == 0 || !PdfLogicalOrderTextExtractor.IsSpace(sb[sb.Length - 1]))
                    {
                        if (!charEnumerator.CurrentUnicodeStartsWithSpace)
                        {
                            double advanceX = currentAdvanceX - (startAdvanceX + displacement);
                            if (charEnumerator.IsVertical)
                            {
                                // In vertical mode the gap's sign is flipped before it is
                                // compared.
                                advanceX = -advanceX;
                            }
                            if (advanceX >= spaceDisplacement)
                            {
                                sb.Append(' ');
                            }
                        }
                    }
                    charEnumerator.AppendCurrentUnicode(sb);
                    // Remembers where this character started, its scaled width and the running
                    // total, so the next pass can measure its gap.
                    startAdvanceX = currentAdvanceX;
                    displacement = charEnumerator.Current.Displacement * factor;
                    currentAdvanceX = charEnumerator.Displacement;
                }
            }
        }

        /// <summary>
        /// Both flags default to false, so callers that need displacements or Unicode must ask for
        /// them.
        /// </summary>
        internal PdfContentCharEnumerator GetEnumerator(PdfTextFormatData textFormat, bool calculateDisplacements = false, bool calculateUnicode = false)
            => new PdfContentCharEnumerator(ValueOrEmpty, textFormat, calculateDisplacements, calculateUnicode);

        #region == Operators ==

        /// <summary>
        /// Both operators use the structural Equals, so two distinct arrays with equal items
        /// compare equal.
        /// </summary>
        public static bool operator ==(PdfEncodedContentString first, PdfEncodedContentString second)
            => first.Equals(second);

        public static bool operator !=(PdfEncodedContentString first, PdfEncodedContentString second)
            => !(first == second);

        #endregion
    }
}
