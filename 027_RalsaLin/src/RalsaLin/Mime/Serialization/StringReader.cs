/*
 * Reads a non-empty string one UTF-16 code unit at a time. Index is the position in the string and
 * Current is the code unit's value.
 */
using System;

namespace RalsaLin.Mime.Serialization {
    internal sealed class StringReader : Reader {
        public StringReader(string inner) {
            if(string.IsNullOrEmpty(inner)) {
                throw new ArgumentException("Inner string cannot be null or empty.", "inner");
            }
            this.Current = inner[0];
            this.inner = inner;
        }

        protected override void OnDisposing() {
            this.inner = null;
        }

        public override bool ReadNext() {
            if(this.Current >= 0) {
                this.Index++;
                // Index reaches the string length on the call that ends the stream, so for "abc"
                // it is 3 once Current is -1.
                if(this.Index < this.inner.Length) {
                    this.Current = this.inner[this.Index];
                    return true;
                }
                this.Current = -1;
            }
            return false;
        }

        private string inner;
    }
}
