using System;
using System.Collections.ObjectModel;

namespace External.Rendering.DocumentObjectModel
{
    /// <summary>
    /// Provides tab-stop behavior for the paragraph aligning content or writing positions
    /// at system-defined intervals.
    /// </summary>
    internal struct TabStop
    {
        readonly double position;
        readonly TabAlignment alignment;
        readonly TabLeader leader;

        /// <summary>
        /// Immutable value type. Because TabStops stores copies, changing a stop means replacing
        /// its entry in the list.
        /// </summary>
        public TabStop(double position, TabAlignment alignment, TabLeader leader)
        {
            this.position = position;
            this.alignment = alignment;
            this.leader = leader;
        }

        public TabStop(double position)
            : this(position, TabAlignment.Left, TabLeader.Spaces)
        { }

        public double Position
        {
            get { return position; }
        }

        public TabAlignment Alignment
        {
            get { return alignment; }
        }

        public TabLeader Leader
        {
            get { return leader; }
        }
    }

    internal sealed class TabStops : Collection<TabStop>
    {
        /// <summary>
        /// True only when there is exactly one stop and it is decimal aligned. It is false for an
        /// empty list or for several stops.
        /// </summary>
        public bool HasSingleDecimal =>  Count == 1 && this[0].Alignment == TabAlignment.Decimal;

        /// <summary>
        /// Precision of a tab stop in pt.
        /// </summary>
        public static readonly double TabStopPrecision = 1.5;
    }
}
