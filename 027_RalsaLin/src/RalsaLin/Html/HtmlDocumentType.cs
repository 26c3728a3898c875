/*
 * A doctype node that holds its declaration text trimmed of surrounding whitespace.
 */
using System;
using RalsaLin.Html.Internal;

namespace RalsaLin.Html {
    internal sealed class HtmlDocumentType : HtmlNode {
        private string documentType;

        public HtmlDocumentType(string documentType) {
            if (String.IsNullOrEmpty(documentType)) throw new ArgumentException("Argument cannot be null or empty.", "documentType");
            this.documentType = documentType.Trim();
        }

        public override HtmlNodeType NodeType {
            get { return HtmlNodeType.DocumentType; }
        }

        public string DocumentType {
            get { return documentType; }
            set {
                // Trimming before the check makes a whitespace-only value fail as empty. Null
                // passes through the null-conditional operator to the same check.
                value = value?.Trim();
                if (String.IsNullOrEmpty(value)) throw new ArgumentException("Value cannot be null or empty.", "value");
                documentType = value;
            }
        }
    }
}
