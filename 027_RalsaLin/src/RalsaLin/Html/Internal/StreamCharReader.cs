/*
 * Supplies characters decoded from a stream, one per ReadNextCore call, with Current at -1 once
 * input is exhausted. The first character is read in the constructor, so an empty stream is
 * rejected there.
 */
using System;
using System.IO;
using System.Text;

namespace RalsaLin.Html.Internal
{
    internal sealed class StreamCharReader : CharReader
    {
        private readonly bool leaveOpen;
        private StreamReader inner;
        public StreamCharReader(Stream inner, Encoding encoding, bool leaveOpen = false)
        {
            if (inner == null)
                throw new ArgumentNullException("inner");

            this.inner = new StreamReader(inner, encoding);
            this.leaveOpen = leaveOpen;
            Current = this.inner.Read();
            if (Current < 0)
                throw new ArgumentException("Stream cannot be empty.", "inner");
        }

        /// <summary>
        /// Disposing the StreamReader also closes the stream, so that step is skipped with
        /// leaveOpen; nulling inner makes repeated calls do nothing.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (inner == null)
                return;
            
            if (!leaveOpen & disposing)
                inner.Dispose();

            inner = null;
        }

        /// <summary>
        /// Index advances even on the read that reaches the end; after that, calls return false
        /// without moving it.
        /// </summary>
        protected override bool ReadNextCore()
        {
            if (Current >= 0)
            {
                ++Index;
                Current = inner.Read();
                return Current >= 0;
            }
            return false;
        }
    }
}
