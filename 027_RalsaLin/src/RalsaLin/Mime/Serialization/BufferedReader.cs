/*
 * Wraps another Reader and records every byte it passes on, so a caller can look ahead and then
 * use ResetPosition to go back to the first recorded byte and read the same bytes again. The
 * buffer ends with the inner reader's current byte, bufferIndex marks where replay stands and
 * bufferEnd marks the last recorded position. ClearBuffer starts recording afresh from the current
 * byte, and ToUnbufferedReader joins a reader over the recorded bytes to the inner reader.
 */
using System;
using System.Collections.Generic;

namespace RalsaLin.Mime.Serialization
{
    internal sealed class BufferedReader : Reader
    {
        private readonly List<byte> buffer = new List<byte>(100);
        private int bufferIndex;
        private int bufferEnd;
        private bool leaveOpen;
        private Reader inner;

        public BufferedReader(Reader inner, bool leaveOpen)
        {
            if (inner == null)
                throw new ArgumentNullException("inner");

            // The inner reader must already sit on a byte, which becomes the first entry of the
            // buffer.
            if (inner.Current < 0)
                throw new ArgumentException("Reader cannot be at the end of stream.", "inner");

            this.inner = inner;
            this.leaveOpen = leaveOpen;

            UpdateCurrent();
        }

        private void UpdateCurrent()
        {
            Current = inner.Current;

            if (Current >= 0)
                buffer.Add((byte)Current);

            bufferIndex = bufferEnd = buffer.Count - 1;
        }

        protected override void OnDisposing()
        {
            if (inner != null)
            {
                if (!leaveOpen)
                    inner.Dispose();

                inner = null;
            }
        }

        public override bool ReadNext()
        {
            // While replaying, the next byte comes from the buffer; otherwise a new byte is pulled
            // from inner and appended. At the end, Current becomes -1 and Index stays unchanged.
            if (bufferIndex < bufferEnd)
            {
                Current = buffer[++bufferIndex];
            }
            else if (Current >= 0 && inner.ReadNext())
            {
                UpdateCurrent();
            }
            else
            {
                if (Current >= 0)
                    Current = -1;
                return false;
            }

            Index++;

            return true;
        }

        public void ResetPosition()
        {
            if (bufferIndex > -1)
            {
                // Index moves back by bufferIndex to where recording began. Example: recording
                // started at Index 10, and three reads later bufferIndex is 3 and Index 13, so
                // Index returns to 10 and Current to buffer[0].
                Index = bufferIndex + 1 > Index ? 0 : Index - bufferIndex;
                bufferIndex = -1;
            }

            Current = bufferIndex >= bufferEnd ? inner.Current : buffer[++bufferIndex];
        }

        public void ClearBuffer()
        {
            // At the end of the stream nothing is cleared, so the buffer keeps its bytes.
            if (Current < 0)
                return;

            buffer.Clear();

            UpdateCurrent();
        }

        public Reader ToUnbufferedReader()
        {
            // With at most one recorded byte, that byte is inner's own current byte, so inner can
            // be returned directly.
            if (buffer.Count <= 1)
                return inner;

            return new ConcatReader(new ListReader(buffer, 0, buffer.Count - 1), inner, leaveOpen);
        }

        public byte[] GetBuffer()
        {
            return buffer.ToArray();
        }
    }
}
