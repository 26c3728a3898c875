/*
 * Root of the drawing tree. Each drawing reports its DrawingType and knows its parent group. Its
 * debug string is the type followed by whatever subclasses append through ToString(StringBuilder),
 * plus ToText in quotes.
 */
using System.Diagnostics;
using System.Text;

namespace External.Fixed.Content {
    [DebuggerDisplay("{ToString(),nq}")]
    abstract class Drawing {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public abstract DrawingType DrawingType { get; }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public Drawing Parent { get; private set; }
        internal Drawing() { }
        internal void SetParent(Drawing parent) {
            Parent = parent;
        }
        protected virtual void ToString(StringBuilder sb) { }
        public virtual string ToText() {
            return string.Empty;
        }
        public sealed override string ToString() {
            StringBuilder sb = new StringBuilder();
            sb.Append(DrawingType).Append(' ');
            ToString(sb);
            string text = ToText();
            if (!string.IsNullOrEmpty(text)) {
                if (sb[sb.Length - 1] != ' ') sb.Append(' ');
                sb.Append('"');
                sb.Append(text);
                sb.Append('"');
            }
            // Drops the trailing space, so a drawing with no details and no text shows only its
            // type.
            if (sb[sb.Length - 1] == ' ') --sb.Length;
            return sb.ToString();
        }
    }
}
