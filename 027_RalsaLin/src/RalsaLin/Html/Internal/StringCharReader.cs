/*
 * Supplies the characters of a non-empty string one by one; Current starts at the first character.
 */
using System;

namespace RalsaLin.Html.Internal
{
    internal sealed class StringCharReader : CharReader
    {
        private readonly string inner;
        public StringCharReader(string inner)
        {
            if (string.IsNullOrEmpty(inner))
                throw new ArgumentException("Inner string cannot be null or empty.", "inner");

            Current = inner[0];
            this.inner = inner;
        }

        /// <summary>
        /// For "ab": the first call moves to 'b' and returns true, the second sets Current to -1
        /// and returns false, and later calls change nothing.
        /// </summary>
        protected override bool ReadNextCore()
        {
            if (Current >= 0)
            {
                ++Index;
                if (Index < inner.Length)
                {
                    Current = inner[Index];
                    return true;
                }
                Current = -1;
            }
            return false;
        }
    }
}
