/*
 * Holds one CSS declaration, made of a name, a value and an important flag, all lowercased when
 * built. ToString renders it through CssFormatWriter with no options.
 */
using System;
using System.IO;
using RalsaLin.Html.Internal;

namespace RalsaLin.Html {
    internal sealed class CssProperty {
        public string Name { get; }
        public string Value { get; }
        public bool Important { get; }

        public CssProperty(string name, string value) : this(name, value, false) {
        }

        public CssProperty(string name, string value, bool important) {
            Name = name.ToLowerInvariant();
            // Values of content and mso-number-format keep their case, while any other value is
            // lowercased, so "Red" is stored as "red". The name is already lowercased above, so
            // these comparisons need no case folding.
            Value = Name == "content" || Name == "mso-number-format" ? value : value.ToLowerInvariant();
            Important = important;
        }

        public override string ToString() {
            using (StringWriter writer = new StringWriter()) {
                CssFormatWriter cssWriter = new CssFormatWriter(writer, WriteOptions.None);
                cssWriter.WriteProperty(this);
                return writer.ToString();
            }
        }
    }
}
