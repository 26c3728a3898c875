/*
 * A comment node whose text may be empty but never null. The constructor and the Comment setter
 * both throw ArgumentNullException on null.
 */
using System;
using RalsaLin.Html.Internal;

namespace RalsaLin.Html {
    internal sealed class HtmlComment : HtmlNode {
        private string comment;

        public HtmlComment(string comment) {
            this.comment = comment ?? throw new ArgumentNullException("comment");
        }

        public override HtmlNodeType NodeType {
            get { return HtmlNodeType.Comment; }
        }

        public string Comment {
            get { return comment; }
            set { comment = value ?? throw new ArgumentNullException("comment"); }
        }
    }
}
