/*
 * Supplies characters from a StringBuilder by index, reading the builder itself at each step;
 * Current starts at the first character.
 */
using System;
using System.Text;

namespace RalsaLin.Html.Internal
{
    internal sealed class StringBuilderCharReader : CharReader
    {
        private readonly StringBuilder inner;
        public StringBuilderCharReader(StringBuilder inner)
        {
            if (inner == null)
                throw new ArgumentNullException("inner");

            Current = inner[0];
            this.inner = inner;
        }

        /// <summary>
        /// Once Current is -1, later calls return false and leave Index unchanged.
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
