/*
 * An HTML element with a lowercased tag name, case-insensitive attributes, child nodes and a
 * cached computed style. For void tags, as judged by HtmlUtility, no child collection is ever
 * created, so Nodes returns null for them. InnerHtml converts between the children and markup
 * through HtmlFormatWriter and HtmlFormatReader. GetStyle reads the style once through the owning
 * document's StyleContext, or through the default one when the element has no document.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;
using RalsaLin.Html.Internal;
using RalsaLin.Html.Style;

namespace RalsaLin.Html {
    internal sealed class HtmlElement : HtmlNode {
        /// <summary>
        /// Created only by the first SetAttribute and set back to null by ClearAttributes, so every
        /// reader checks it for null.
        /// </summary>
        private Dictionary<string, string> attributes;
        private HtmlNodeCollection nodes;
        /// <summary>
        /// Filled by the first GetStyle call and returned by later calls.
        /// </summary>
        private HtmlElementStyle style;

        public string TagName { get; }

        public bool IsVoid { get; }

        public HtmlElement(string tagName, params HtmlNode[] nodes) {
            // The tag is lowercased before the void check, so "BR" and "br" are both treated as
            // void.
            TagName = tagName.ToLowerInvariant();
            IsVoid = HtmlUtility.IsVoidElement(TagName);
            if (nodes != null && nodes.Length != 0) {
                // Passing children to a void tag throws, but an empty array is accepted.
                if (IsVoid) throw new InvalidOperationException("'" + tagName + "' is a void element and it doesn't support child nodes.");
                foreach (HtmlNode node in nodes) {
                    Nodes.Add(node);
                }
            }
        }

        public override HtmlNodeType NodeType {
            get { return HtmlNodeType.Element; }
        }

        public HtmlDocument Document {
            // Walks up the parents recursively until it reaches a document. An element with no
            // parent at the top of its chain yields null.
            get {
                if (Parent == null) return null;
                if (Parent.NodeType == HtmlNodeType.Document) return (HtmlDocument)Parent;
                return ((HtmlElement)Parent).Document;
            }
        }

        public IEnumerable<KeyValuePair<string, string>> Attributes {
            get {
                if (attributes != null) {
                    // Yields nothing, rather than null, when no attribute has been set.
                    foreach (var pair in attributes) yield return pair;
                }
            }
        }

        public HtmlNodeCollection Nodes {
            get {
                // Void elements never get a collection, so this returns null for them.
                if (nodes == null && !IsVoid) nodes = new HtmlNodeCollection(this);
                return nodes;
            }
        }

        public string InnerHtml {
            get {
                // Returns empty without creating the collection.
                if (nodes == null || nodes.Count == 0) return String.Empty;
                using (StringWriter writer = new StringWriter()) {
                    new HtmlFormatWriter(writer, WriteOptions.DisableFormatting).WriteInnerHtml(this);
                    return writer.ToString();
                }
            }
            set {
                if (IsVoid) throw new InvalidOperationException("Cannot set inner html on void element.");
                if (String.IsNullOrEmpty(value)) {
                    // An empty value drops the collection, and Nodes creates a new empty one on
                    // the next read.
                    nodes = null;
                    return;
                }
                // Existing children are removed before the reader appends the parsed ones to this
                // element.
                Nodes.Clear();
                using (StringCharReader reader = new StringCharReader(value)) {
                    new HtmlFormatReader(reader).ReadElementNodes(this);
                }
            }
        }

        public string InnerText {
            get {
                StringBuilder builder = new StringBuilder();
                FormatUtility.GetNodeText(this, builder, false);
                return builder.ToString();
            }
        }

        public string Id {
            get { return GetAttributeOrDefault("id", null); }
        }

        public string Class {
            get { return GetAttributeOrDefault("class", null); }
        }

        public string Lang {
            get { return GetAttributeOrDefault("lang", null); }
        }

        public string Style {
            get { return GetAttributeOrDefault("style", null); }
        }

        public bool IsChecked {
            get { return HasAttribute("checked"); }
        }

        public bool IsDisabled {
            get { return HasAttribute("disabled"); }
        }

        public bool IsRequired {
            get { return HasAttribute("required"); }
        }

        public bool IsReadOnly {
            get { return HasAttribute("readonly"); }
        }

        private static readonly string[] nullArray = new string[0];
        private static readonly char[] classSeparator = new char[] { ' ' };

        public string[] ClassList {
            // Splits on spaces and drops empty parts, so class="a  b" gives a and b. A missing
            // class gives a shared empty array.
            get { return Class?.Split(classSeparator, StringSplitOptions.RemoveEmptyEntries) ?? nullArray; }
        }

        public bool HasAttribute(string name) {
            // Presence is enough, so an attribute with an empty value still counts as set.
            return attributes != null && attributes.ContainsKey(name);
        }

        public string GetAttribute(string name) {
            string value;
            if (attributes != null && attributes.TryGetValue(name, out value)) return value;
            // Unlike GetAttributeOrDefault, a missing attribute here is an error.
            throw new InvalidOperationException("Attribute '" + name + "' doesn't exist.");
        }

        public string GetAttributeOrDefault(string name, string defaultValue) {
            string value;
            if (attributes == null || !attributes.TryGetValue(name, out value)) return defaultValue;
            return value;
        }

        public double GetAttributeOrDefault(string name, double defaultValue) {
            string value;
            double result;
            // Parses with the invariant culture, so "1.5" reads as 1.5 in any locale. A missing or
            // unparsable value such as "1,5" returns the default.
            if (attributes == null || !attributes.TryGetValue(name, out value) || !Double.TryParse(value, NumberStyles.Float, CultureInfo.InvariantCulture, out result)) return defaultValue;
            return result;
        }

        public bool GetAttributeOrDefault(string name, bool defaultValue) {
            string value;
            if (attributes == null || !attributes.TryGetValue(name, out value)) return defaultValue;
            // Matching ignores case, so "Yes" gives true. An empty value, as stored by
            // SetAttribute for null, gives false, and any other text such as "maybe" returns the
            // default.
            switch (value.ToLowerInvariant()) {
                case "true": case "1": case "y": case "yes": return true;
                case "false": case "0": case "n": case "no": case "": return false;
                default: return defaultValue;
            }
        }

        public void SetAttribute(string name, int value) {
            // Formats with the invariant culture, so the stored text does not depend on the
            // current locale.
            SetAttribute(name, value.ToString(CultureInfo.InvariantCulture));
        }

        public void SetAttribute(string name, string value) {
            if (attributes == null) attributes = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            // A null value is stored as empty, so the attribute exists but has no text. Setting a
            // name that differs only in case replaces the existing entry.
            attributes[name] = value ?? String.Empty;
        }

        public void RemoveAttribute(string name) {
            if (attributes != null) attributes.Remove(name);
        }

        public void ClearAttributes() {
            // Drops the whole dictionary, and the next SetAttribute creates a new one.
            attributes = null;
        }

        /// <summary>
        /// Text read in pieces joins the text node before it, so adjacent text stays one node.
        /// </summary>
        internal void AddTextNode(HtmlText textNode) {
            // Reading Nodes creates the collection if needed. Only the last child is checked, so
            // text merges only with a text node directly before it.
            var nodes = Nodes;
            if (nodes.Count > 0 && nodes[nodes.Count - 1] is HtmlText last)
                last.Append(textNode.Text);
            else
                nodes.Add(textNode);
        }

        public HtmlElementStyle GetStyle() {
            // Computed on the first call and cached. An element without a document uses
            // StyleContext.Default.
            return style ?? (style = (Document?.Context ?? StyleContext.Default).ReadStyle(this));
        }
    }
}
