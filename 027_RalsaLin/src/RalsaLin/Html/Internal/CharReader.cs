/*
 * Reads characters one code at a time, with -1 marking the end, and allows look-ahead without
 * losing position. Subclasses supply ReadNextCore, which advances and sets Current; ReadNext first
 * replays codes that Peek buffered.
 */
namespace RalsaLin.Html.Internal
{
    using System;
    using System.Collections.Generic;
    using System.Linq;

    internal abstract class CharReader : IDisposable
    {
        public const int NotFound = -1;

        /// <summary>
        /// Codes already read by Peek but not yet handed out by ReadNext, in stream order; a -1 in
        /// it marks the end.
        /// </summary>
        private Queue<int> cache = new Queue<int>();

        public int Index { get; protected set; }

        public int Current { get; protected set; }

        protected abstract bool ReadNextCore();

        protected virtual void Dispose(bool disposing)
        {
        }

        public void Dispose()
        {
            this.Dispose(true);
            GC.SuppressFinalize(this);
        }

        public bool ReadNext()
        {
            if (this.cache.Count == 0)
            {
                return this.ReadNextCore();
            }

            this.Current = this.cache.Dequeue();
            return this.Current >= 0;
        }

        /// <summary>
        /// Peek(3) with Current 'a', an empty cache and 'b' then end still to come gives a, b, -1;
        /// Current goes back to 'a' and b, -1 are cached, so ReadNext yields b, then returns false.
        /// Cached codes are all returned even past count, and when Current is already -1 the list
        /// is empty.
        /// </summary>
        public IList<int> Peek(int count)
        {
            var result = new List<int>();

            if (this.Current == -1)
            {
                return result;
            }

            result.Add(this.Current);
            var index = 1;

            foreach (var code in this.cache.ToList())
            {
                result.Add(code);
                index++;
            }

            for (; index < count; index++)
            {
                if (!this.ReadNextCore())
                {
                    result.Add(-1);
                    break;
                }

                result.Add(this.Current);
            }

            this.Current = result[0];
            this.cache = new Queue<int>(result.Skip(1));

            return result;
        }
    }
}
