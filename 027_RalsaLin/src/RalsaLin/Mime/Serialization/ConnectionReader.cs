/*
 * Pulls a message's bytes from a connection in segments and hands them out one at a time.
 * ReadMessageData gets the remaining length by reference. A segment with a null array marks the
 * end.
 */
using System;

namespace RalsaLin.Mime.Serialization {
    internal sealed class ConnectionReader : Reader {
        public ConnectionReader(IConnection connection, int length) {
            this.connection    = connection;
            this.remainingLenght = length;
            // Current starts at 0 and Index at -1, so the priming ReadNext fetches the first
            // segment and leaves Index at 0.
            this.Index         = -1;
            this.ReadNext();
        }

        public override bool ReadNext() {
            if(this.Current < 0) return false;
            if(this.readerOffset == this.data.Offset + this.data.Count) {
                this.data = connection.ReadMessageData(ref remainingLenght);
                this.readerOffset = this.data.Offset;
                if(this.data.Array == null) {
                    this.Index++;
                    this.Current = -1;
                    return false;
                }
            }
            this.Current = this.data.Array[readerOffset];
            this.Index++;
            this.readerOffset++;
            return true;
        }

        /// <summary>
        /// Reads until the end, so the rest of the message is taken off the connection before the
        /// reference is dropped.
        /// </summary>
        protected override void OnDisposing() {
            if(this.connection != null) {
                while(this.ReadNext());
                this.connection = null;
            }
        }

        private IConnection connection;
        private ArraySegment<byte> data;
        private int readerOffset;
        private int remainingLenght;
    }
}
