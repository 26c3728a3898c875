/*
 * Holds an immutable set of typography feature settings that is compared, hashed and printed by
 * value. The constructor sorts the features once, and the later members depend on that order.
 * TryGetValue finds a tag in the sorted array, and Equals and GetHashCode compare and fold it
 * position by position.
 */
namespace RalsaLin.Drawing.Text.Formatting
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Text;
    using RalsaLin.Collections;

    #region TypographyFeatures

    internal readonly struct TypographyFeatures : IEquatable<TypographyFeatures>, IEnumerable<TypographyFeature>
    {
        #region Private Fields

        /// <summary>
        /// The constructor sorts this array. It is the array that was passed in, not a copy, so the
        /// caller's array is reordered too.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly TypographyFeature[] items;

        #endregion

        #region Public Fields

        /// <summary>
        /// Holds an empty array, so Count is 0 and TryGetValue never finds a tag.
        /// </summary>
        public static readonly TypographyFeatures Default = new TypographyFeatures(Empty<TypographyFeature>.Array);
        /// <summary>
        /// Unlike Default, which holds no features, None lists four features, each with value 0, so
        /// it does not compare equal to Default.
        /// </summary>
        public static readonly TypographyFeatures None = new TypographyFeatures(
            new TypographyFeature(TypographyFeatureTag.liga, 0),
            new TypographyFeature(TypographyFeatureTag.clig, 0),
            new TypographyFeature(TypographyFeatureTag.calt, 0),
            new TypographyFeature(TypographyFeatureTag.kern, 0)
        );

        #endregion

        #region constructors

        public TypographyFeatures(params TypographyFeature[] features)
        {
            // The sort happens in place. A caller who passes an array directly, rather than
            // separate arguments, sees that array reordered.
            if (features != null && features.Length > 0)
                Array.Sort(features);

            items = features;
        }

        #endregion

        #region Public Properties

        public int Count => items.Length;

        public TypographyFeature this[int index] => items[index];

        #endregion

        #region Public Methods

        public bool TryGetValue(TypographyFeatureTag featureTag, out uint featureValue)
        {
            // The tag search depends on the order the constructor set up. On a miss, the out value
            // is 0 and the result is false.
            if (items.BinarySearch(featureTag, out int index))
            {
                featureValue = items[index].Value;
                return true;
            }

            featureValue = 0;
            return false;
        }

        public override bool Equals(object obj)
        {
            if (!(obj is TypographyFeatures features))
                return false;

            return this.Equals(features);
        }

        public bool Equals(TypographyFeatures other)
        {
            // An empty instance equals only another empty one, so Default equals every instance
            // built with no features.
            if (items.Length == 0)
                return other.items.Length == 0;

            if (items.Length != other.items.Length)
                return false;

            // Comparing item by item at each index is meaningful only because both arrays were
            // sorted when they were built.
            for (int i = 0; i < items.Length; i++)
            {
                if (items[i] != other.items[i])
                    return false;
            }

            return true;
        }

        public override int GetHashCode()
        {
            // Returning 0 for an empty set keeps the hash consistent with Equals, which treats
            // every empty instance as equal.
            if (items.Length == 0)
                return 0;

            int hashCode = items[0].GetHashCode();

            // Hashes are combined in array order, matching the ordered comparison in Equals; the
            // combined value is scrambled once at the end.
            for (int i = 1; i < items.Length; i++)
                hashCode = Hash.Multiply(hashCode) + items[i].GetHashCode();

            return Hash.Scramble(hashCode);
        }

        public override string ToString()
        {
            if (items.Length == 0)
                return string.Empty;

            StringBuilder sb = StringBuilderCache.Acquire();

            // Each item is followed by ", ". Trimming the last two characters removes the final
            // separator, so features a and b print as "a, b".
            for (int i = 0; i < items.Length; i++)
                sb.Append(items[i]).Append(", ");

            if (sb.Length > 0)
                sb.Length -= 2;

            return StringBuilderCache.ReleaseAndToString(sb);
        }

        #endregion

        #region Operators

        public static bool operator ==(TypographyFeatures first, TypographyFeatures second) => first.Equals(second);
        public static bool operator !=(TypographyFeatures first, TypographyFeatures second) => !(first == second);

        #endregion

        #region IEnumerable<TypographyFeature>

        /// <summary>
        /// A foreach over the struct type binds to this public overload and receives the concrete
        /// ArrayEnumerator rather than an interface.
        /// </summary>
        public ArrayEnumerator<TypographyFeature> GetEnumerator() => new ArrayEnumerator<TypographyFeature>(items, items.Length);

        IEnumerator<TypographyFeature> IEnumerable<TypographyFeature>.GetEnumerator() => this.GetEnumerator();

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => this.GetEnumerator();

        #endregion
    }

    #endregion
}
