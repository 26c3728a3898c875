/*
 * Reads bytes from a range of a list. Index counts from 0 at the range start, while listIndex
 * tracks the list position.
 */
using System;
using System.Collections;
using System.Collections.Generic;

namespace RalsaLin.Mime.Serialization{
    internal sealed class ListReader : Reader{
        public ListReader(IList<byte> inner) : this(inner, 0, inner.Count){}
        public ListReader(IList<byte> inner, int index, int count){
            if(inner == null) {
                throw new ArgumentNullException("inner");
            }
            this.inner = inner;
            this.listIndex = index;
            // listEnd is inclusive: index 2 and count 3 give listEnd 4, covering elements 2, 3 and
            // 4. A count of 0 starts the reader at end with Current -1.
            this.listEnd = index + count - 1;
            this.Current = this.listIndex > this.listEnd ? -1 : this.inner[this.listIndex];
        }

        protected override void OnDisposing(){
            this.inner = null;
        }

        public override bool ReadNext(){
            if(this.Current >= 0) {
                this.Index++;
                this.listIndex++;
                if(this.listIndex <= this.listEnd) {
                    this.Current = this.inner[this.listIndex];
                    return true;
                }
                this.Current = -1;
            }
            return false;
        }

        private IList<byte> inner;
        private int listIndex;
        private int listEnd;
    }
}
