namespace RalsaLin.Office.DrawingML
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Linq;
    using RalsaLin.Office.Caching;

    /// <summary>
    /// A value of a dash stop.
    /// </summary>
    internal struct DashStop : IEquatable<DashStop>
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="DashStop"/> structure with the given values.
        /// </summary>
        /// <param name="dashLength">The dash length.</param>
        /// <param name="spaceLength">The space length.</param>
        public DashStop(double dashLength, double spaceLength)
        {
            // Zero is allowed for either length, as in the Solid preset (1, 0).
            if (dashLength < 0)
                throw new ArgumentOutOfRangeException(nameof(dashLength), Messages.ArgumentMustBeGreaterOrEqual(0));
            if (spaceLength < 0)
                throw new ArgumentOutOfRangeException(nameof(spaceLength), Messages.ArgumentMustBeGreaterOrEqual(0));

            this.DashLength = dashLength;
            this.SpaceLength = spaceLength;
        }

        /// <summary>
        /// Gets the dash length.
        /// </summary>
        public double DashLength { get; }

        /// <summary>
        /// Gets the space length.
        /// </summary>
        public double SpaceLength { get; }

        /// <inheritdoc/>
        public bool Equals(DashStop other)
        {
            return this.DashLength == other.DashLength
                && this.SpaceLength == other.SpaceLength;
        }

        /// <inheritdoc/>
        public override bool Equals(object obj)
        {
            if (!(obj is DashStop))
            {
                return false;
            }

            return this.Equals((DashStop)obj);
        }

        /// <inheritdoc/>
        public override int GetHashCode()
        {
            // Equality compares with ==, so hashing the raw doubles stays consistent with it.
            return HashCode.Combine(this.DashLength.GetHashCode(), this.SpaceLength.GetHashCode());
        }

        /// <inheritdoc/>
        public override string ToString()
        {
            return string.Format(null, "DashLength = {0}, SpaceLength = {1}", this.DashLength, this.SpaceLength);
        }
    }

    /// <summary>
    /// An object that represents a collection of <see cref="DashStop"/> objects.
    /// </summary>
    [DebuggerDisplay("Count = {" + nameof(Count) + "}")]
    internal sealed class DashStopCollection : IEnumerable<DashStop>
    {
        /// <summary>
        /// Indexed by the integer value of LineFormatDataDashType, so the order here must follow
        /// the enum; Custom has no row and is never used as an index here.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly DashStop[][] presetDashes = new DashStop[][]
        {
            // Solid = 0
            new DashStop[] { new DashStop(1, 0) },

            // Dot = 1
            new DashStop[] { new DashStop(1, 3) },

            // Dash = 2
            new DashStop[] { new DashStop(4, 3) },

            // DashDot = 3
            new DashStop[] { new DashStop(4, 3), new DashStop(1, 3) },

            // LongDash = 4
            new DashStop[] { new DashStop(8, 3) },

            // LongDashDot = 5
            new DashStop[] { new DashStop(8, 3), new DashStop(1, 3) },

            // LongDashDotDot = 6
            new DashStop[] { new DashStop(8, 3), new DashStop(1, 3), new DashStop(1, 3) },

            // SysDot = 7
            new DashStop[] { new DashStop(1, 1) },

            // SysDash = 8
            new DashStop[] { new DashStop(3, 1) },

            // SysDashDot = 9
            new DashStop[] { new DashStop(3, 1), new DashStop(1, 1) },

            // SysDashDotDot = 10
            new DashStop[] { new DashStop(3, 1), new DashStop(1, 1), new DashStop(1, 1) }
        };

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IDashStopCollectionProvider provider;

        internal DashStopCollection(IDashStopCollectionProvider provider)
        {
            this.provider = provider;
        }

        /// <summary>
        /// Gets the number of the elements contained in the collection.
        /// </summary>
        public int Count => this.Items.Count;

        // For debugger usage
        [DebuggerBrowsable(DebuggerBrowsableState.RootHidden)]
        private DashStop[] DebugView => this.ToArray();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal LineFormatDataDashType? DashType
        {
            get
            {
                return this.provider.DashType;
            }

            private set
            {
                this.provider.DashType = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal IList<DashStop> Items
        {
            get
            {
                // Null dash type yields an empty list, Custom reads stored stops, and any other
                // value returns the shared preset array.
                LineFormatDataDashType? dashType = this.DashType;
                if (dashType == null)
                {
                    return Empty<DashStop>.Array;
                }

                if (dashType == LineFormatDataDashType.Custom)
                {
                    IList<DashStop>? dashStops = this.provider.GetData<ValueTypeCollection<DashStop>>();
                    return dashStops ?? Empty<DashStop>.Array;
                }

                // The preset array is shared by every collection; edits go through SetData, which
                // copies it first.
                return DashStopCollection.presetDashes[(int)dashType.Value];
            }
        }

        /// <summary>
        /// Inserts a dash stop to the specified index.
        /// </summary>
        /// <param name="index">The zero-based index at which <paramref name="dashStop"/> should be inserted.</param>
        /// <param name="dashStop">The dash stop to insert.</param>
        public void Insert(int index, DashStop dashStop)
        {
            this.SetData(static (c, t) => c.Insert(t.Item1, t.Item2), Tuple.Create(index, dashStop));
        }

        /// <summary>
        /// Removes the dash stop located at the specified index.
        /// </summary>
        /// <param name="index">The zero-based index of the dash stop to remove.</param>
        /// <exception cref="ArgumentOutOfRangeException"><paramref name="index"/> is out of range.</exception>
        public void RemoveAt(int index)
        {
            // Count reflects the current preset or custom stops, so removing from a preset checks
            // against the preset length before the copy is made.
            if (index < 0 || index >= this.Count)
                throw new ArgumentOutOfRangeException(nameof(index), Messages.ArgumentOutOfRange(0, this.Count));

            this.SetData(static (c, i) => c.RemoveAt(i), index);
        }

        /// <summary>
        /// Removes all the dash stops in the current collection.
        /// </summary>
        public void Clear()
        {
            this.SetData(static (c, o) => c.Clear(), (object?)null);
        }

        /// <summary>
        /// Returns an enumerator that iterates through the <see cref="DashStopCollection"/>.
        /// </summary>
        /// <returns>An enumerator for the <see cref="DashStopCollection"/>.</returns>
        public IEnumerator<DashStop> GetEnumerator() => this.Items.GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => this.GetEnumerator();

        private void SetData<TValue>(Action<ValueTypeCollection<DashStop>, TValue> action, TValue value)
        {
            // Editing a preset switches the type to Custom and first copies the preset stops, so
            // for example Dash then Insert(1, s) gives [(4,3), s]. Starting from null, the edit
            // applies to an empty custom list.
            LineFormatDataDashType? dashType = this.DashType;
            if (dashType != LineFormatDataDashType.Custom)
            {
                // The type is set before the copy so that Items reads the custom data on later
                // calls.
                this.DashType = LineFormatDataDashType.Custom;
                if (dashType is LineFormatDataDashType dt)
                {
                    this.provider.SetData(new ValueTypeCollection<DashStop>(presetDashes[(int)dt]));
                }
            }
            this.provider.SetData(action, value);
        }
    }
}
