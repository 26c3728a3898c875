/*
 * A CDATA node whose text may never be null or empty. The constructor and the Data setter both
 * enforce this by throwing ArgumentException.
 */
using System;
using RalsaLin.Html.Internal;

namespace RalsaLin.Html {
    internal sealed class HtmlCData : HtmlNode {
        private string data;

        public HtmlCData(string data) {
            if (String.IsNullOrEmpty(data)) throw new ArgumentException("Argument cannot be null or empty.", "data");
            this.data = data;
        }

        public override HtmlNodeType NodeType {
            get { return HtmlNodeType.CData; }
        }

        public string Data {
            get { return data; }
            set {
                if (String.IsNullOrEmpty(value)) throw new ArgumentException("Value cannot be null or empty.", "value");
                data = value;
            }
        }
    }
}
