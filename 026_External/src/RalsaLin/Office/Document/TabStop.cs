/*
 * Represents an immutable tab stop value: a position plus an alignment and a leader, compared by
 * value across all three fields. Both Equals overloads, the equality operators and GetHashCode
 * agree, so equal tab stops hash alike and can serve as dictionary keys or set members.
 */
#pragma warning disable 1591

namespace RalsaLin.Office.Document
{
    public struct TabStop : System.IEquatable<TabStop>
    {
        private readonly double position;
        private readonly TabStopAlignment alignment;
        private readonly TabStopLeader leader;

        public TabStop(double position, TabStopAlignment alignment, TabStopLeader leader)
        {
            this.position = position;
            this.alignment = alignment;
            this.leader = leader;
        }

        /// <summary>
        /// Shorthand for a stop without a leader; calling the three-argument constructor with
        /// TabStopLeader.None gives an equal value.
        /// </summary>
        public TabStop(double position, TabStopAlignment alignment)
        {
            this.position = position;
            this.alignment = alignment;
            this.leader = TabStopLeader.None;
        }

        public double Position
        {
            get { return this.position; }
        }

        public TabStopAlignment Alignment
        {
            get { return this.alignment; }
        }

        public TabStopLeader Leader
        {
            get { return this.leader; }
        }

        public bool Equals(TabStop other)
        {
            // double.Equals is used, so two stops whose positions are both NaN compare equal,
            // unlike the == operator on doubles.
            return this.position.Equals(other.position) && this.alignment.Equals(other.alignment) && this.leader.Equals(other.leader);
        }

        public override bool Equals(object obj)
        {
            return (obj is TabStop) && this.Equals((TabStop)obj);
        }

        public override int GetHashCode()
        {
            unchecked
            {
                int result = this.position.GetHashCode();
                // unchecked lets the multiplication by 397 wrap around on overflow instead of
                // throwing when the code is compiled in a checked context.
                result = (result * 397) ^ (int)this.Alignment;
                result = (result * 397) ^ (int)this.Leader;
                return result;
            }
        }

        public static bool operator ==(TabStop first, TabStop second)
        {
            return first.Equals(second);
        }

        public static bool operator !=(TabStop first, TabStop second)
        {
            return !first.Equals(second);
        }
    }
}
