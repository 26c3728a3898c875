/*
 * Reads a first reader to its end and then continues with a second. The second must already be
 * positioned on its first character, because its Current is taken over directly.
 */
using System;

namespace RalsaLin.Mime.Serialization {
    internal sealed class ConcatReader : Reader {
        public ConcatReader(Reader first, Reader second, bool leaveOpen) {
            if(first == null) {
                throw new ArgumentNullException("first");
            }
            if(second == null) {
                throw new ArgumentNullException("second");
            }
            // A first reader already at its end is skipped, so reading starts on the second.
            if(first.Current < 0) {
                this.first = second;
            }
            else {
                this.first = first;
                this.second = second;
            }
            this.Current = this.first.Current;
            this.leaveOpen = leaveOpen;
        }

        protected override void OnDisposing() {
            if(this.first != null) {
                if(!this.leaveOpen) {
                    this.first.Dispose();
                }
                this.first = null;
            }
            if(this.second != null) {
                if(!this.leaveOpen) {
                    this.second.Dispose();
                }
                this.second = null;
            }
        }

        public override bool ReadNext() {
            if(this.Current >= 0) {
                // Index advances on every call, including the switch, so it counts the combined
                // position.
                this.Index++;
                if(this.first.ReadNext()) {
                    this.Current = this.first.Current;
                    return true;
                }
                // On switching, the first reader is disposed unless leaveOpen is set. The result
                // depends only on whether the second reader has a character.
                if(this.second != null) {
                    if(!this.leaveOpen) {
                        this.first.Dispose();
                    }
                    this.first = this.second;
                    this.Current = this.first.Current;
                    return this.Current >= 0;
                }
                this.Current = -1;
            }
            return false;
        }

        private bool leaveOpen;
        private Reader first;
        private Reader second;
    }
}
