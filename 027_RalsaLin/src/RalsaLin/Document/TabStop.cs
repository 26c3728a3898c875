using System;

namespace RalsaLin.Document
{
    /// <summary>
    /// Represents a single tab stop.
    /// </summary>
    public struct TabStop : IEquatable<TabStop>
    {
        private readonly double position;
        private readonly TabStopAlignment alignment;
        private readonly TabStopLeader leader;

        /// <summary>
        /// Creates a new <see cref="TabStop"/> with the specified position, alignment and leader character.
        /// </summary>
        /// <param name="position">The position of the tab-stop, in points, relative to the left edge of the paragraph indent.</param>
        /// <param name="alignment">The way in which text flowing into the tab is positioned at the tab-stop.</param>
        /// <param name="leader">The character used to fill space to the tab-stop.</param>
        public TabStop(double position, TabStopAlignment alignment, TabStopLeader leader)
        {
            this.position = position;
            this.alignment = alignment;
            this.leader = leader;
        }

        /// <summary>
        /// Creates a new <see cref="TabStop"/> with the specified position and alignment and no leader character:
        /// <see cref="TabStopLeader.None"/>.
        /// </summary>
        /// <param name="position">The position of the tab-stop, in points, relative to the left edge of the paragraph indent.</param>
        /// <param name="alignment">The way in which text flowing into the tab is positioned at the tab-stop.</param>
        public TabStop(double position, TabStopAlignment alignment)
            : this(position, alignment, TabStopLeader.None) { }

        /// <summary>
        /// Gets the position of the tab-stop, in points, relative to the left edge of the paragraph indent.
        /// </summary>
        public double Position { get { return position; } }

        /// <summary>
        /// Gets the type of alignment used when text flows into the tab-stop.
        /// </summary>
        /// <value>One of the <see cref="TabStopAlignment"/> values.</value>
        public TabStopAlignment Alignment { get { return alignment; } }

        // IMPORTANT: Addition of any property has to be carefully reviewed in equality members! And API changes have to be approved.

        /// <summary>
        /// Gets the character used to fill space to the tab-stop.
        /// </summary>
        /// <value>One of the <see cref="TabStopLeader"/> values.</value>
        public TabStopLeader Leader { get { return leader; } }

        /// <exclude />
        public bool Equals(TabStop other)
        {
            // Positions are compared exactly as doubles, so two stops that differ by rounding
            // noise are not equal.
            return position == other.position &&
                alignment == other.alignment &&
                leader == other.leader;
        }

        /// <exclude />
        public override bool Equals(object obj)
        {
            if (!(obj is TabStop))
            {
                return false;
            }
            return Equals((TabStop)obj);
        }

        /// <exclude />
        public override int GetHashCode()
        {
            // XOR of the three hashes keeps the hash consistent with Equals, since equal stops
            // give equal hashes.
            return position.GetHashCode() ^ alignment.GetHashCode() ^ leader.GetHashCode();
        }

        /// <exclude />
        public static bool operator ==(TabStop first, TabStop second)
        {
            return first.Equals(second);
        }

        /// <exclude />
        public static bool operator !=(TabStop first, TabStop second)
        {
            return !(first == second);
        }
    }
}
