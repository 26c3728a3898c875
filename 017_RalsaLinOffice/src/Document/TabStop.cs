using System;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Represents single tab stop in <see cref="ParagraphFormat.TabStops"/>.
    /// </summary>
    public struct TabStop : IEquatable<TabStop>
    {
        /// <summary>
        /// All fields are readonly, so a TabStop is immutable and safe to use as a value inside
        /// equality and hashing.
        /// </summary>
        private readonly double position;
        private readonly TabStopAlignment alignment;
        private readonly TabStopLeader leader;

        /// <summary>
        /// Creates instance of the TabStop.
        /// </summary>
        /// <param name="position">Tab stop position.</param>
        /// <param name="alignment">Tab stop alignment.</param>
        /// <param name="leader">Tab stop leader.</param>
        public TabStop(double position, TabStopAlignment alignment, TabStopLeader leader)
        {
            this.position = position;
            this.alignment = alignment;
            this.leader = leader;
        }

        /// <summary>
        /// Creates instance of the TabStop, and sets <see cref="TabStopLeader.None"/> as a leader.
        /// </summary>
        /// <param name="position">Tab stop position.</param>
        /// <param name="alignment">Tab stop alignment.</param>
        public TabStop(double position, TabStopAlignment alignment) : this(position, alignment, TabStopLeader.None) { }

        /// <summary>
        /// Gets tab stop position.
        /// </summary>
        public double Position
        {
            get { return this.position; }
        }

        /// <summary>
        /// Gets tab stop alignment.
        /// </summary>
        public TabStopAlignment Alignment
        {
            get { return this.alignment; }
        }

        /// <summary>
        /// Gets tab stop leader.
        /// </summary>
        public TabStopLeader Leader
        {
            get { return this.leader; }
        }

        /// <summary>
        /// Determines whether the specified TabStop is equal to the current TabStop.
        /// </summary>
        /// <param name="other">TabStop to compare with the current TabStop.</param>
        public bool Equals(TabStop other)
        {
            // Positions are compared with exact double equality, so 36.0 and 36.0000001 count as
            // different tab stops.
            return this.position == other.position && this.alignment == other.alignment && this.leader == other.leader;
        }

        /// <summary>
        /// Determines whether the specified object is equal to the current TabStop.
        /// </summary>
        /// <param name="obj">Object to compare with the current TabStop.</param>
        public override bool Equals(object obj)
        {
            // A boxed TabStop is the only kind of object that can be equal; null or any other type
            // returns false.
            if (!(obj is TabStop))
                return false;

            return this.Equals((TabStop)obj);
        }

        /// <summary>
        /// Returns the hash code for the TabStop.
        /// </summary>
        public override int GetHashCode()
        {
            // The hash uses the same three fields as Equals, so tab stops that are equal always
            // hash alike.
            return this.position.GetHashCode() ^ this.alignment.GetHashCode() ^ this.leader.GetHashCode();
        }

        /// <summary>
        /// Determines whether the specified TabStops are equal.
        /// </summary>
        /// <param name="first">The first TabStop to compare.</param>
        /// <param name="second">The second TabStop to compare.</param>
        public static bool operator ==(TabStop first, TabStop second)
        {
            return first.Equals(second);
        }

        /// <summary>
        /// Determines whether the specified TabStops are inequal.
        /// </summary>
        /// <param name="first">The first TabStop to compare.</param>
        /// <param name="second">The second TabStop to compare.</param>
        public static bool operator !=(TabStop first, TabStop second)
        {
            return !(first == second);
        }
    }
}
