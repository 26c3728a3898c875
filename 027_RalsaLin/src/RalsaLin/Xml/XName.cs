/*
 * Lightweight view of the name of whatever node an XReader is on; it stores no strings, so its
 * values change as the reader moves.
 */
using System.Diagnostics;

namespace RalsaLin.Xml {
    internal struct XName {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly XReader reader;
        internal XName(XReader reader) {
            this.reader=reader;
        }
        public string Prefix {
            get {
                return reader.Prefix;
            }
        }
        public string Value {
            get {
                return reader.Name;
            }
        }
        public string Namespace {
            get {
                return reader.Namespace;
            }
        }
        /// <summary>
        /// Example: namespace "urn:a", prefix "p" and local name "item" give "{urn:a}p:item"; empty
        /// parts are dropped.
        /// </summary>
        public override string ToString() {
            string ns=Namespace;
            string prefix=Prefix;
            return (string.IsNullOrEmpty(ns)?string.Empty:"{"+ns+"}")+(string.IsNullOrEmpty(prefix)?string.Empty:prefix+":")+Value;
        }
        /// <summary>
        /// Converts to the local name only, dropping the prefix and namespace.
        /// </summary>
        public static implicit operator string(XName value) {
            return value.Value;
        }
    }
}
