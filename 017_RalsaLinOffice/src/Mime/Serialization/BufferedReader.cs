/*
 * Wraps another Reader and records each byte read from it. ResetPosition rewinds to the first
 * recorded byte so those bytes can be read again before reading continues from the wrapped reader.
 * ClearBuffer restarts the record at the current byte. ToUnbufferedReader returns a reader that
 * replays the recorded bytes and then goes on with the wrapped one.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;

namespace RalsaLin.Office.Mime.Serialization
{
    sealed class BufferedReader : Reader
    {
        private readonly List<Byte> buffer = new List<Byte>(100);
        /// <summary>
        /// bufferIndex is the buffer position of Current, and bufferEnd is the last recorded
        /// position. The two differ only while replaying after ResetPosition.
        /// </summary>
        private int bufferIndex = 0, bufferEnd = 0;
        private bool leaveOpen;
        private Reader inner;

        public BufferedReader(Reader inner, bool leaveOpen)
        {
            if (inner == null)
                throw new ArgumentNullException("inner");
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
                buffer.Add((Byte)Current);
            bufferIndex = bufferEnd = (buffer.Count - 1);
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
            // While replaying, bytes come from the buffer. Once caught up, the wrapped reader
            // advances and each new byte is appended.
            if (bufferIndex < bufferEnd)
            {
                Current = buffer[++bufferIndex];
                Index++;
                return true;
            }
            else
            {
                if (Current >= 0 && inner.ReadNext())
                {
                    UpdateCurrent();
                    Index++;
                    return true;
                }
                else
                {
                    if (Current >= 0)
                        Current = -1;
                    return false;
                }
            }
        }

        public void ResetPosition()
        {
            if (bufferIndex > -1)
            {
                // Index moves back by bufferIndex to the first recorded byte, clamped at 0. For
                // example, after ClearBuffer at Index 10 and two reads, bufferIndex is 2 and Index
                // is 12, so Index returns to 10.
                Index = ((bufferIndex + 1) > Index ? 0 : Index - bufferIndex);
                bufferIndex = -1;
            }
            Current = (bufferIndex < bufferEnd ? buffer[++bufferIndex] : inner.Current);
        }

        public void ClearBuffer()
        {
            if (Current < 0)
                return;
            buffer.Clear();
            UpdateCurrent();
        }

        public Reader ToUnbufferedReader()
        {
            // With at most one recorded byte, that byte is still the wrapped reader's Current, so
            // the wrapped reader alone can carry on.
            if (buffer.Count <= 1)
                return inner;
            else
                return new ConcatReader(new ListReader(buffer, 0, buffer.Count - 1), inner, leaveOpen);
        }

        public byte[] GetBuffer()
        {
            return buffer.ToArray();
        }
    }
}
