/*
 * Base class for named document styles, carrying an optional base style and internal properties
 * such as Id, aliases and UI flags. A name is checked against the owning document's collection
 * whenever it is set and whenever the style is attached to a document. Base styles are checked for
 * matching type, membership in the collection and cycles. SetDocument attaches a style to a
 * document once, with list styles allowed to be re-added to the same document. Format values are
 * resolved by asking the style's own format data first and then walking up the base style chain.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.Linq;
using RalsaLin.Document.Paragraphs;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Utilities;
using RalsaLin.Document.Visitors;

namespace RalsaLin.Document {
    public abstract class Style {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        string name;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public abstract DocumentModel Document { get; protected set; }

        internal Style() {
            // QFormat starts as true for every new style; the other nullable flags start unset.
            QFormat = true;
        }

        internal Style(string name)
            : this() { 
            Name = name;
        }

        #region Style
        public abstract StyleType StyleType { get; }

        public Style BaseStyle {
            get { return BaseStyleCore; }
            set { BaseStyleCore = value; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected abstract Style BaseStyleCore { get; set; }

        /// <summary>
        /// Validation runs before assignment, so a rejected name leaves the old one in place.
        /// </summary>
        public string Name { get { return name; } set { ValidateName(Document, value); name = value; } }

        #endregion

        #region Internal Fields

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string Id { get; set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool Default { get; set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string Aliases { get; set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string Next { get; set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string Link { get; set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int? UiPriority { get; set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool? SemiHidden { get; set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool? UnhideWhenUsed { get; set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool? QFormat { get; set; }

        #endregion

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal ListFormatData EmptyListFormatData {
            get {
                if (Document != null)
                    return Document.FormatCache.EmptyListFormatData;

                return ListFormatData.Empty;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal ListLevelFormatData EmptyListLevelFormatData {
            get {
                if (Document != null)
                    return Document.FormatCache.EmptyListLevelFormatData;

                return ListLevelFormatData.Empty;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal ParagraphFormatData EmptyParagraphFormatData {
            get {
                if (Document != null)
                    return Document.FormatCache.EmptyParagraphFormatData;

                return ParagraphFormatData.Empty;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal CharacterFormatData EmptyCharacterFormatData {
            get {
                if (Document != null)
                    return Document.FormatCache.EmptyCharacterFormatData;

                return CharacterFormatData.Empty;
            }
        }

        internal abstract Style CreateCloneInstance();

        internal virtual bool StructurallyEquals(Style other) {
            // Compares the internal properties and the style type, then recurses into base styles;
            // the name is not part of the comparison.
            if (other != null && Id == other.Id && Default == other.Default && Aliases == other.Aliases && Next == other.Next && Link == other.Link && UiPriority == other.UiPriority && SemiHidden == other.SemiHidden && UnhideWhenUsed == other.UnhideWhenUsed && QFormat == other.QFormat && this.StyleType == other.StyleType)
                return AreBaseStylesStructurallyEquals(this, other);

            return false;
        }

        static bool AreBaseStylesStructurallyEquals(Style style1, Style style2) {
            // Two styles without base styles match, and if only one has a base style they differ;
            // otherwise the base styles are compared by the same rules, recursing up both chains.
            return (style1.BaseStyle == null && style2.BaseStyle == null) || (style1.BaseStyle != null && style2.BaseStyle != null && style1.BaseStyle.StructurallyEquals(style2.BaseStyle));
        }

        internal abstract bool ResolvedEquals(Style other);

        protected void CheckBaseStyle(Style newStyle) {
            // A base style must have the same StyleType as this style; null passes this check.
            if (newStyle != null && newStyle.StyleType != StyleType)
                throw new ArgumentException(Messages.BaseStyleTypeError(this.GetType().Name));
            ValidateBaseStyle(this.Document, newStyle);
        }

        void ValidateBaseStyle(DocumentModel document, Style newBaseStyle, bool documentWillContainNewBaseStyle = false) {
            // The remaining checks run only when a document is given and a base style is being
            // set.
            if (document != null && newBaseStyle != null) {
                // The new base may not be this style itself, and its own base chain may not lead
                // back to this style or loop.
                if (ReferenceEquals(this, newBaseStyle) || HasStyleCircularError(new List<Style>() { this, newBaseStyle }))
                    throw new InvalidOperationException("Base styles are making circular connection.");
                // The base must already be in the document's collection unless the caller states
                // that the document will contain it.
                if (!document.Styles.Contains(newBaseStyle) && !documentWillContainNewBaseStyle)
                    throw new InvalidOperationException("StyleCollection needs to contain base style. First add base style.");
            }
        }

        void ValidateName(DocumentModel document, string newName) {
            // Null and empty names are rejected even for styles without a document; the collision
            // check below applies only once a document is known.
            if (String.IsNullOrEmpty(newName))
                throw new ArgumentException("Name can't be null or empty.");

            Style styleWithNewName = null;
            if (document != null) {
                styleWithNewName = document.Styles.FindStyle(newName);
                // Throws when the existing match is a different instance, except where both carry
                // their own different Ids: a file may give one name to several styles.
                if (styleWithNewName != null && (styleWithNewName.Id == Id || Id == null || styleWithNewName.Id == null) && document.Styles[newName] != this)
                    throw new ArgumentException("Style with that name already exists in the collection.");
            }
        }

        internal void SetDocument(DocumentModel document, bool addingToStyles, bool documentWillContainNewBaseStyle = false) {
            // A non-list style can be attached only once; a second call throws even for the same
            // document.
            if (StyleType != StyleType.List) {
                if (Document != null)
                    throw new InvalidOperationException("Style is already contained in some collection (use ImportMapping.GetOrAddDestinationStyle() if you need to add style to another DocumentModel).");

                ValidateBaseStyle(document, BaseStyle);
                ValidateName(document, Name);
                Document = document;
            }
            else {
                // A list style may be re-added to the document it already belongs to, in which
                // case only its name is checked again.
                if (addingToStyles) {
                    if (Document != document) {
                        if (Document != null)
                            throw new InvalidOperationException("Style is already contained in some collection (use ImportMapping.GetOrAddDestinationStyle() if you need to add style to another DocumentModel).");

                        ValidateBaseStyle(document, BaseStyle);
                        ValidateName(document, Name);
                        Document = document;
                    }
                    else {
                        ValidateName(document, Name);
                    }

                    // Adding a list style to the collection clears its base style.
                    if (BaseStyle != null)
                        BaseStyle = null;
                }
                else {
                    // Attaching without adding skips the name check and lets the base style be one
                    // the document will contain later.
                    if (Document != document) {
                        if (Document != null)
                            throw new InvalidOperationException("Style is already contained in some collection (use ImportMapping.GetOrAddDestinationStyle() if you need to add style to another DocumentModel).");

                        ValidateBaseStyle(document, BaseStyle, documentWillContainNewBaseStyle);
                        Document = document;
                    }
                }
            }
        }

        internal void SetDocument(DocumentModel document) {
            // Shorthand for attaching while adding to the collection, with the base style required
            // to be present already.
            SetDocument(document, true, false);
        }

        static bool HasStyleCircularError(List<Style> styles) {
            // Looks at the base of the last style in the list: null ends the chain with no cycle,
            // and a style already seen means a cycle. For example, setting A's base to B starts
            // with [A, B]; if B's base is C and C's base is A, the walk adds C, then finds A and
            // returns true.
            Style style = styles[styles.Count - 1].BaseStyle;
            if (style == null)
                return false;
            if (styles.Contains(style))
                return true;

            styles.Add(style);
            return HasStyleCircularError(styles);
        }

        internal bool TryResolveInternal<T, U>(Func<T, U> resolverFunc, out U value) where T : FormatData<T> {
            // This style's own format data is asked first, so a value defined here wins over
            // anything in the base chain.
            if (((IFormatProvider<T>)this).Item.TryResolve<U>(resolverFunc, out value))
                return true;
            if (BaseStyle == null)
                return false;
            // Recursion goes up the base chain until a value is found or a style has no base.
            return BaseStyle.TryResolveInternal(resolverFunc, out value);
        }

        internal void OnCloneInstance(Style style) {
            // Copies only the internal properties; name, base style and format data are not
            // touched here.
            style.Id = Id;
            style.Default = Default;
            style.Aliases = Aliases;
            style.Next = Next;
            style.Link = Link;
            style.UiPriority = UiPriority;
            style.SemiHidden = SemiHidden;
            style.UnhideWhenUsed = UnhideWhenUsed;
            style.QFormat = QFormat;
        }

        public static Style CreateStyle(StyleTemplateType templateType, DocumentModel document) {
            return StyleFactory.CreateStyle(templateType, document);
        }

        public override string ToString() {
            // Gives for example "ParagraphStyle Heading", or just "ParagraphStyle" when the name
            // is null or empty.
            return String.Format(CultureInfo.InvariantCulture, "{0}Style{1}", StyleType, String.IsNullOrEmpty(Name) ? String.Empty : " " + Name);
        }
    }
}
