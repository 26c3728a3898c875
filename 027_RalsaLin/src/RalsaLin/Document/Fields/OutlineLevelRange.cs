namespace RalsaLin.Document.Fields
{
    using System;
    using System.Globalization;

    /// <summary>
    /// A range of outline levels.
    /// </summary>
    internal sealed class OutlineLevelRange
    {
        /// <summary>
        /// Gets the minimum outline level in the range.
        /// </summary>
        public OutlineLevel Min { get; private set; }

        /// <summary>
        /// Gets the maximum outline level in the range.
        /// </summary>
        public OutlineLevel Max { get; private set; }

        /// <summary>
        /// Initializes a new instance representing the complete range of outline levels (1-9).
        /// </summary>
        public OutlineLevelRange()
            : this(string.Empty)
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="OutlineLevelRange"/> class
        /// representing the range of outline levels indicated by the string <paramref name="range"/>.
        /// </summary>
        /// <param name="range">
        /// A range of outline levels as string, formatted "x-y", where x and y are integers in the interval 
        /// [1, 9] and x &lt;= y. Can be <c>null</c> or empty in which case the range is set to [1, 9].
        /// </param>
        /// <exception cref="ArgumentException">
        /// <paramref name="range"/> is not empty, <c>null</c> but does not hold a well-formed range.
        /// </exception>
        public OutlineLevelRange(string range)
        {
            // Both null and the empty string, which the parameterless constructor passes, select
            // the full range of levels 1 to 9.
            if (string.IsNullOrEmpty(range))
            {
                this.Min = OutlineLevel.Level1; // sets range to [1, 9]
                this.Max = OutlineLevel.Level9;

                return;
            }

            // Only the exact form "d-d" is accepted; "1-10", " 1-3" and "3-1" all fail.
            // NumberStyles.None rejects signs and spaces, so "+1-3" fails as well.
            int left, right;

            // parse a range that is not empty, but read it may not be valid
            if (range.Length == 3 && range[1] == '-'
                && int.TryParse(range.Substring(0, 1), NumberStyles.None, CultureInfo.InvariantCulture, out left)
                && int.TryParse(range.Substring(2, 1), NumberStyles.None, CultureInfo.InvariantCulture, out right)
                && left >= 1 && right >= left && right <= 9)
            {
                // The checks above guarantee 1 <= left <= right <= 9, so both casts produce
                // defined outline levels.
                this.Min = (OutlineLevel)left;
                this.Max = (OutlineLevel)right;

                return;
            }

            // if we end up here no valid range was passed
            throw new ArgumentException("Not a valid TOC switch range level.");
        }
    }
}
