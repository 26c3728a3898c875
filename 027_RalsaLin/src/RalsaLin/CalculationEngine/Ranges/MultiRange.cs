/*
 * Combines several ranges into one. Enumeration yields every value of each contained range in list
 * order, FirstValue comes from the first range, and conversion to a single range succeeds only
 * with zero or one ranges.
 */
using System;
using System.Collections.Generic;

namespace RalsaLin.CalculationEngine.Ranges
{
    internal class MultiRange : IRange
    {
        public IList<IRange> Ranges { get; } = new List<IRange>();

        public IEnumerator<object> GetEnumerator()
        {
            foreach (IRange range in Ranges)
            {
                foreach (object value in range)
                {
                    yield return value;
                }
            }
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }

        /// <summary>
        /// No ranges give a new SimpleRange, a single range converts itself, and two or more throw
        /// ArgumentException.
        /// </summary>
        public ISingleRange ToSingleRange()
        {
            if (Ranges.Count == 0)
            {
                return new SimpleRange();
            }

            if (Ranges.Count == 1)
            {
                return Ranges[0].ToSingleRange();
            }

            throw new ArgumentException("Multi range contains multiple ranges.");
        }

        public object FirstValue => Ranges.Count > 0 ? Ranges[0].FirstValue : null;
    }
}
