/*
 * Reads a stream byte by byte. The first byte is loaded in the constructor so Current is valid at
 * once.
 */
using System;
using System.IO;

namespace RalsaLin.Mime.Serialization {
    internal sealed class StreamReader : Reader {
        public StreamReader(Stream inner, bool leaveOpen) {
            if(inner == null) {
                throw new ArgumentNullException("inner");
            }
            // An empty stream is rejected, so a new instance never starts at end of stream.
            this.Current = inner.ReadByte();
            if(this.Current < 0) {
                throw new ArgumentException("Stream cannot be empty.", "inner");
            }
            this.inner = inner;
            this.leaveOpen = leaveOpen;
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
                // Index advances even on the read that finds the end, so after n bytes it equals
                // n.
                this.Index++;
                this.Current = this.inner.ReadByte();
                return this.Current >= 0;
            }
            return false;
        }

        private bool leaveOpen;
        private Stream inner;
    }
}
