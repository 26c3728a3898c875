/*
 * Holds the styles of one document in insertion order and is where styles get attached to that
 * document. Adding goes through Style.SetDocument, which validates name and base style before the
 * style enters the list. Removal refuses styles that other styles derive from or that elements
 * use. Lookup by name ignores case and returns the first match.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Diagnostics;
using System.Collections;
using RalsaLin.Document.Paragraphs;
using RalsaLin.Document.Shapes.Charts;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Collections;
using RalsaLin.Document.Visitors;

namespace RalsaLin.Document {
    [DebuggerDisplay("Count = {Count}")]
    [DebuggerTypeProxy(typeof(CollectionDebugView))]
    public sealed class StyleCollection : IEnumerable<Style> {
        #region Private fields
        readonly List<Style> styles = new List<Style>();

        readonly DocumentModel document;

        #endregion

        /// <summary>
        /// A shared list style and its instance, created with the collection but not added to the
        /// styles list.
        /// </summary>
        internal readonly ListStyle NoList = new ListStyle();
        internal readonly ListStyleInstance NoNum;

        #region Ctor.
        internal StyleCollection(DocumentModel document) {
            NoNum = new ListStyleInstance(NoList);
            ComponentInfo.ValidateLicense(document);
            if (document == null)
                throw new ArgumentNullException("document");
            this.document = document;
        }
        #endregion

        #region Public methods
        public void Add(Style item) {
            if (item == null)
                throw new ArgumentNullException("item");
            
            // SetDocument throws when the style cannot be attached or fails validation, so the
            // list only changes after it succeeds.
            item.SetDocument(document);

            styles.Add(item);
        }

        public Style GetOrAdd(StyleTemplateType templateType) {
            return StyleFactory.FindOrAddAdequateStyle(templateType, document, false);
        }
        #endregion

        #region Public interface
        /// <summary>
        /// Positions follow the order styles were added; an index out of range throws from the
        /// underlying list.
        /// </summary>
        public Style this[int index] { get { return styles[index]; } }

        public Style this[string styleName] {
            get {
                Style s = FindStyle(styleName);
                // Unlike FindStyle, a missing name throws instead of returning null.
                if (s == null)
                    throw new ArgumentException("No style with specified name.", "styleName");
                else
                    return s; 
            }
            
        }

        public int Count { get { return styles.Count; } }

        public int IndexOf(Style item) {
            return styles.IndexOf(item);
        }

        public bool Contains(Style item) {
            return styles.Contains(item);
        }

        public bool Contains(string styleName) {
            return FindStyle(styleName) != null;
        }

        public bool Remove(Style item) {
            if (styles.Contains(item)) {
                // Removal is refused while any style in the document's collection uses this one as
                // its base, or while a StyleVisitor finds an element using it.
                if (document.Styles.Any((style) => { return style.BaseStyle == item; }))
                    throw new InvalidOperationException("Cannot remove style that's a base style for one or more styles.");
                if (new StyleVisitor(item).UsedByElement())
                    throw new InvalidOperationException("Cannot remove style that's used by one or more elements.");

                return styles.Remove(item);
            }
            // A style that is not in the collection is left alone and reported as false.
            return false;
        }

        public IEnumerator<Style> GetEnumerator() { return styles.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }

        internal Style FindStyle(string styleName) {
            foreach (Style style in styles)
                if (style.Name.Equals(styleName, StringComparison.OrdinalIgnoreCase))
                    return style;
            return null;
        }

        internal Style FindStyleById(string styleId) {
            // Returns the first style with an equal Id, or null; a null Id matches a style whose
            // Id is null.
            return styles.Find((s) => { return s.Id == styleId; });
        }

        internal ParagraphStyle FindDefaultParagraphStyle() {
            foreach (Style style in styles)
                if (style.StyleType == StyleType.Paragraph && style.Default)
                    return (ParagraphStyle)style;
            return null;
        }

        #endregion
    }
}
