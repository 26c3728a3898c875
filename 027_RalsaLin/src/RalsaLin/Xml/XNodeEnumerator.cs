/*
 * Enumerates the significant children of the node an XReader was on when enumeration began. It
 * drives that same reader forward and leaves it positioned so that an outer enumerator can
 * continue.
 */
using System.Collections;
using System.Collections.Generic;
using System.Xml;

namespace RalsaLin.Xml {
    internal struct XNodeEnumerator : IEnumerator<XNode> {
        private readonly XReader reader;
        private readonly int depth;
        internal XNodeEnumerator(XReader reader) {
            this.reader=reader;
            // This is the child depth; for example, an element at depth 1 has its children at
            // depth 2.
            this.depth=this.reader.Depth+1;
        }

        public XNode Current {
            get {
                return new XNode(reader);
            }
        }

        private int Depth {
            get {
                return reader.Depth-depth;
            }
        }

        public bool MoveNext() {
            while(reader.Read()) {
                int depth=Depth;
                if(depth==0) {
                    if(reader.IsSignificantNode)
                        return true;
                    continue;
                } else if(depth<0) {
                    reader.SkipNextRead();
                    break;
                }
            }
            return false;
        }

        /// <summary>
        /// Drains unread children after an early break so the outer loop resumes after this parent;
        /// after a normal finish, the replayed node is still at negative depth and the loop stops
        /// at once.
        /// </summary>
        public void Dispose() {
            while(reader.Read()) {
                if(Depth<0) {
                    reader.SkipNextRead();
                    break;
                }
            }
        }

        public void Reset() {
            throw new System.NotSupportedException();
        }

        object IEnumerator.Current {
            get {
                return Current;
            }
        }
    }
}
