/*
 * Hands out an inner reader's characters up to a boundary string, then reports end of stream
 * without passing the boundary on. Inner characters that agree with the boundary are held back.
 * When one disagrees, the held prefix is handed out again from the boundary array, and reading
 * resumes at the disagreeing character. For an entity boundary, a full match ends the stream only
 * when the next character passes IsEntityBoundaryEnd. Otherwise the whole boundary is replayed as
 * data.
 */
using System;

namespace RalsaLin.Mime.Serialization {
    internal sealed class BoundaryReader : Reader {
        public BoundaryReader(Reader inner, bool leaveOpen, string boundary, bool isEntityBoundary) {
            if(inner == null) {
                throw new ArgumentNullException("inner");
            }
            if(string.IsNullOrEmpty(boundary)) {
                throw new ArgumentException("Boundary cannot be null or empty.", "boundary");
            }
            if(inner.Current < 0) {
                throw new ArgumentException("Reader cannot be at the end of stream.", "inner");
            }
            this.inner = inner;
            this.leaveOpen = leaveOpen;
            this.boundary = boundary.ToCharArray();
            this.isEntityBoundary = isEntityBoundary;
            // The inner reader is already positioned, so its current character is tested here. On
            // a match, ReadNext fetches the first character to hand out, which may extend or break
            // the match.
            if(this.inner.Current == this.boundary[this.boundaryFound]) {
                this.Index = 1;
                this.boundaryFound = 1;
                this.ReadNext();
            }
            else {
                this.Current = this.inner.Current;
                this.boundaryFound = 0;
            }
        }

        /// <summary>
        /// Called only after a full match, with the character that follows it. A hyphen counts only
        /// when the next character is also a hyphen. To look ahead, inner is replaced by a
        /// BufferedReader wrapping it, so later reads go through that wrapper.
        /// </summary>
        private bool IsEntityBoundaryEnd(int c) {
            switch(c) {
                case 13:

                    // CR -> Ok
                    return true;

                case 10:

                    // LF -> Ok
                    return true;

                case 45:
                    // 0x2D -> hyphen -> possibly ending

                    inner = new BufferedReader(this.inner, this.leaveOpen);
                    inner.ReadNext();
                    var peek = inner.Current;
                    ((BufferedReader)this.inner).ResetPosition();
                    return peek == 45; // 0x2d;

                default:

                    // Unsupported
                    return false;
            }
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
            // The state boundary.Length + 1 means a boundary was accepted, so every later call
            // returns false.
            while(this.boundaryFound < (this.boundary.Length + 1)) {
                if(this.boundaryFound < 0) {
                    // Replay: boundaryFound is -k and boundaryIndex counts down from k, so the
                    // index yields 0, 1, ..., k-1. With boundary "--ab" and input "--ax", "--a"
                    // comes back in order, then 'x'.
                    if(this.boundaryIndex > 0) {
                        this.Current = this.boundary[-(this.boundaryIndex + this.boundaryFound)];
                        this.boundaryIndex--;
                        return true;
                    }
                    // The character that broke the match has not been consumed yet, so it may
                    // start a new match.
                    if(this.inner.Current == this.boundary[0]) {
                        this.boundaryFound = 1;
                    }
                    else {
                        this.boundaryFound = 0;
                        this.Current = this.inner.Current;
                        return true;
                    }
                    continue;
                }
                if(!this.inner.ReadNext()) {
                    this.Current = -1;
                    break;
                }
                if(this.boundaryFound == this.boundary.Length) {
                    if((!this.isEntityBoundary) || this.IsEntityBoundaryEnd(this.inner.Current)) {
                        this.Current = -1;
                        this.boundaryFound++;
                    }
                    else {
                        this.boundaryIndex = this.boundaryFound;
                        this.boundaryFound = -this.boundaryFound;
                    }
                    continue;
                }
                if(this.inner.Current == this.boundary[this.boundaryFound]) {
                    this.Index++;
                    this.boundaryFound++;
                    continue;
                }
                if(this.boundaryFound > 0) {
                    this.boundaryIndex = this.boundaryFound;
                    this.boundaryFound = -this.boundaryFound;
                    continue;
                }
                this.Index++;
                this.Current = this.inner.Current;
                return true;
            }
            return false;
        }

        private readonly bool leaveOpen;
        private readonly char[] boundary;
        private readonly bool isEntityBoundary;
        private Reader inner;
        /// <summary>
        /// Boundary characters matched so far; negative while replaying, boundary.Length + 1 after
        /// the end.
        /// </summary>
        private int boundaryFound;
        /// <summary>
        /// Held-back characters still to replay.
        /// </summary>
        private int boundaryIndex;
    }
}
