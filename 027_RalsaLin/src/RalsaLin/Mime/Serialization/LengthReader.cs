/*
 * Limits an inner reader to a fixed number of characters, starting with its current one, and
 * reports end after that count.
 */
using System;

namespace RalsaLin.Mime.Serialization {
    internal sealed class LengthReader : Reader {
        public LengthReader(Reader inner, bool leaveOpen, int length) {
            if(inner == null) {
                throw new ArgumentNullException("inner");
            }
            // A positive length guarantees that the current character always belongs to the
            // window.
            if(length <= 0) {
                throw new ArgumentOutOfRangeException("length", "Lenght cannot be negative or zero.");
            }
            if(inner.Current < 0) {
                throw new ArgumentException("Reader cannot be at the end of stream.", "inner");
            }
            this.Current = inner.Current;
            this.inner = inner;
            this.leaveOpen = leaveOpen;
            this.length = length;
        }

        protected override void OnDisposing() {
            if(this.inner != null) {
                if(!this.leaveOpen) {
                    this.inner.Dispose();
                }
                this.inner = null;
            }
        }

        public override bool ReadNext() {
            if(this.Current >= 0) {
                // Running out before length characters is an error. The inner reader is advanced
                // even on the last step. With length 3 over "abcd", this returns a, b, c and
                // leaves inner on 'd', just past the window.
                if(!this.inner.ReadNext() && this.Index + 1 < this.length) {
                    CharProcessor.ThrowEndOfStream();
                }
                this.Index++;
                if(this.Index < this.length) {
                    this.Current = this.inner.Current;
                    return true;
                }
                this.Current = -1;
            }
            return false;
        }

        private bool leaveOpen;
        private Reader inner;
        private readonly int length;
    }
}
