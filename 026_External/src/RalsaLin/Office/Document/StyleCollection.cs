using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Office.Document.StyleImplementation;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Represents a collection of Style elements.
    /// </summary>
    [DebuggerTypeProxy(typeof(External.Collections.CollectionDebugView))]
    [DebuggerDisplay("Count = {Count}")]
    public sealed partial class StyleCollection : IEnumerable<Style>
    {
        /// <summary>
        /// A shared "no list" style and its numbering instance, created once per collection so that
        /// every unnumbered paragraph can refer to the same objects.
        /// </summary>
        internal readonly ListStyle NoList;
        internal readonly StyleImplementation.ListStyleInstance NoNum;
        /// <summary>
        /// Stores the list of style elements in the collection.
        /// </summary>
        private readonly List<Style> styles;

        /// <summary>
        /// Stores the document that owns the collection.
        /// </summary>
        private readonly DocumentModel document;

        /// <summary>
        /// Initializes a new instance of the <see cref="StyleCollection"/> class.
        /// </summary>
        /// <param name="document">The document that the collection belongs to.</param>
        internal StyleCollection(DocumentModel document)
        {
            this.document = document;
            this.styles = new List<Style>();
            // The none-list style is added as the first entry before any other style, so every
            // collection starts with Count 1 and index 0 holds it.
            this.NoList = Style.Create(document, s => ListStyle.None(s));
            this.NoNum = new StyleImplementation.ListStyleInstance(this.NoList);
            this.styles.Add(this.NoList);
            // The name is set after the style has been added; name lookup through FindStyle
            // depends on it.
            this.NoList.Name = Constants.ListDefaultStyleName;
        }

        /// <summary>
        /// Adds an element to the collection.
        /// </summary>
        /// <param name="item">The element to add.</param>
        public void Add(Style item)
        {
            if (item == null)
            {
                throw new ArgumentNullException("item");
            }
            // A style that already has a parent cannot be added, so one style instance is never
            // shared between documents.
            if (item.Parent != null)
            {
                throw new ArgumentException(Strings.Format("element is owned by another document ({0})", "item"));
            }
            // The style type's default factory is passed along for AddInternal to use.
            AddInternal(item, item.StyleType.CreateDefault);
        }
        /// <summary>
        /// Gets or adds element.
        /// </summary>
        /// <param name="templateType">Type of the template.</param>
        public Style GetOrAdd(StyleTemplateType templateType)
        {
            Style style;
            if (!this.TryGetStyleTemplate(templateType, out style))
            {
                // When no style with this template type exists yet, a default style of the
                // template's type is created and tagged with that template type, so the next call
                // finds it instead of creating another.
                style = templateType.StyleType.CreateDefault(this.document);
                style.TemplateType = templateType;
                // The new style is added to the list directly, without the ownership check in Add.
                this.styles.Add(style);
            }
            return style;
        }
        /// <summary>
        /// Gets the <see cref="Style"/> item at the specified index.
        /// </summary>
        public Style this[int index]
        {
            get { return this.styles[index]; }
        }

        /// <summary>
        /// Gets the <see cref="Style"/> item having the specified name.
        /// </summary>
        public Style this[string styleName]
        {
            // Lookup ignores case; a null name returns null instead of throwing.
            get { return this.FindStyle(styleName); }
        }

        /// <summary>
        /// Gets the number of elements contained in the collection.
        /// </summary>
        /// <returns>The number of elements contained in the collection.</returns>
        public int Count
        {
            get { return this.styles.Count; }
        }

        /// <summary>
        /// Gets the index of the specified element in the collection.
        /// </summary>
        /// <param name="item">The object to locate in the collection.</param>
        /// <returns>The index of item if found in the list; otherwise, –1 if the item does not exist in the collection.</returns>
        public int IndexOf(Style item)
        {
            if (item == null)
            {
                return -1;
            }
            return this.styles.IndexOf(item);
        }

        /// <summary>
        /// Determines whether the collection contains the specified item.
        /// </summary>
        /// <param name="item">The element to locate in the collection.</param>
        /// <returns>true if the item was found in the collection, otherwise false.</returns>
        public bool Contains(Style item)
        {
            return this.IndexOf(item) >= 0;
        }

        /// <summary>
        /// Determines whether the collection contains the specified style.
        /// </summary>
        /// <param name="styleName">Name of the style to locate in the collection.</param>
        /// <returns>true if the item was found in the collection, otherwise false.</returns>
        public bool Contains(string styleName)
        {
            return this.FindStyle(styleName) != null;
        }

        /// <summary>
        /// Returns an enumerator that can iterate through the collection.
        /// </summary>
        /// <returns>Enumerator for use iterate through the collection.</returns>
        public IEnumerator<Style> GetEnumerator()
        {
            return this.styles.GetEnumerator();
        }

        /// <summary>
        /// Returns an enumerator that iterates through a collection.
        /// </summary>
        /// <returns>Enumerator for use iterate through the collection.</returns>
        IEnumerator IEnumerable.GetEnumerator()
        {
            return this.styles.GetEnumerator();
        }

        /// <summary>
        /// Finds the style.
        /// </summary>
        /// <param name="styleName">Name of the style.</param>
        /// <returns>The style element associated with the style name.</returns>
        internal Style FindStyle(string styleName)
        {
            if (styleName != null)
            {
                // Comparison is ordinal and ignores case, so "Heading1" and "heading1" match; when
                // several styles match, the first in list order wins.
                return this.styles.Find(s => String.Compare(s.Name, styleName, StringComparison.OrdinalIgnoreCase) == 0);
            }
            return null;
        }

        /// <summary>
        /// Finds the style by its associated identifier.
        /// </summary>
        /// <param name="styleId">The style's identifier.</param>
        /// <returns>The style element associated with the style name.</returns>
        internal Style FindStyleById(string styleId)
        {
            if (styleId != null)
            {
                // Unlike name lookup, style ids are compared with case taken into account.
                return this.styles.Find(s => String.Compare(s.StyleId, styleId, StringComparison.Ordinal) == 0);
            }
            return null;
        }

        /// <summary>
        /// Finds the default paragraph style.
        /// </summary>
        /// <returns>The paragraph style element associated with the style name.</returns>
        internal ParagraphStyle FindDefaultParagraphStyle()
        {
            return this.FindStyleTemplate(ParagraphStyle.DefaultProperties) as ParagraphStyle;
        }
    }
}
