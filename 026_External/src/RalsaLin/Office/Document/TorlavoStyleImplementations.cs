/*
 * Defines document styles: an abstract base that holds a style's name, its descriptive settings
 * and its base-style chain, and a character style that keeps its text formatting in format data
 * created by the owning document. Setting a base style goes through BaseStyleCore. It checks that
 * the new base is in the same document and does not form a cycle, then links the format data's
 * parent to the base's data, or to the document's character format when there is no base. Lookups
 * walk from a style through its bases and take the first non-null value found.
 */
namespace RalsaLin.Office.Document {
    using RalsaLin.Office.Document.Utilities;
    using RalsaLin.Office.Document.Utilities.Flyweight;
    using RalsaLin.Office.Document.StyleImplementation;
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;
    using System.Diagnostics.CodeAnalysis;

    /// <summary>
    /// Base class for all styles of a document.
    /// </summary>
    public abstract class Style {
        /// <summary>
        /// Stored without validation by the constructor, so it can be null or empty until the Name
        /// setter or SetDocument with addingToStyles checks it.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string name;
        private string id;
        private bool isDefault;
        private string aliases;
        private string link;
        /// <summary>
        /// These settings are nullable so that "not specified" is kept apart from false or zero,
        /// and StructurallyEquals treats null as a distinct value.
        /// </summary>
        private int? uiPriority;
        private bool? semiHidden;
        private bool? unhideWhenUsed;
        private bool? qFormat;

        internal Style() {
        }

        internal Style(string name) {
            this.name = name;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public abstract DocumentModel Document { get; protected set; }
        public abstract StyleType StyleType { get; }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected abstract Style BaseStyleCore { get; set; }
        /// <summary>
        /// Implementations return a new style with only the name set; OnCloneInstance must then be
        /// called to copy the remaining settings.
        /// </summary>
        internal abstract Style CreateCloneInstance();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string Id {
            get { return this.id; }
            set { this.id = value; }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool Default {
            get { return this.isDefault; }
            set { this.isDefault = value; }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string Aliases {
            get { return this.aliases; }
            set { this.aliases = value; }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string Link {
            get { return this.link; }
            set { this.link = value; }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int? UiPriority {
            get { return this.uiPriority; }
            set { this.uiPriority = value; }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool? SemiHidden {
            get { return this.semiHidden; }
            set { this.semiHidden = value; }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool? UnhideWhenUsed {
            get { return this.unhideWhenUsed; }
            set { this.unhideWhenUsed = value; }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool? QFormat {
            get { return this.qFormat; }
            set { this.qFormat = value; }
        }

        /// <summary>
        /// Gets or sets the base style for the style.
        /// </summary>
        public Style BaseStyle {
            get { return this.BaseStyleCore; }
            // Going through BaseStyleCore means the derived setter's cast applies, so
            // CharacterStyle throws InvalidCastException for a base of another style type.
            set { this.BaseStyleCore = value; }
        }
        /// <summary>
        /// Gets or sets the name of the style.
        /// </summary>
        public string Name {
            get { return this.name; }
            set {
                // Only rejects null or empty names; the document argument is not consulted, so
                // duplicate names are not caught here.
                this.ValidateName(this.Document, value);
                this.name = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal ListFormatData EmptyListFormatData {
            // Each access builds a new instance, so callers never share the object they receive.
            get { return new ListFormatData(); }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal ListLevelFormatData EmptyListLevelFormatData {
            get { return new ListLevelFormatData(); }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal ParagraphFormatData EmptyParagraphFormatData {
            get { return new ParagraphFormatData(); }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal CharacterFormatData EmptyCharacterFormatData {
            get { return new CharacterFormatData(); }
        }

        protected void CheckBaseStyle(Style newStyle) {
            this.ValidateBaseStyle(this.Document, newStyle);
        }

        private void ValidateBaseStyle(DocumentModel document, Style newBaseStyle) {
            // A null base is always accepted and simply clears the chain.
            if (newBaseStyle == null) {
                return;
            }
            // When this style has no document yet, the cross-document check is skipped.
            if (document != null && newBaseStyle.Document != document) {
                throw new InvalidReferenceException("The base style belongs to another document.");
            }
            // The list starts with this style and grows by one base per step, and each step checks
            // the newest entry against the earlier ones. For example, setting A's base to B when B
            // already bases on A gives [A, B, A], and the second A is rejected. Setting A's base
            // to A fails at once with [A, A].
            List<Style> styles = new List<Style>();
            styles.Add(this);
            for (Style current = newBaseStyle; current != null; current = current.BaseStyleCore) {
                styles.Add(current);
                if (HasStyleCircularError(styles)) {
                    throw new ArgumentException("The base style is already part of the base style chain.");
                }
            }
        }

        private void ValidateName(DocumentModel document, string newName) {
            if (string.IsNullOrEmpty(newName)) {
                throw new ArgumentException("The style name cannot be empty.", "newName");
            }
        }

        internal void SetDocument(DocumentModel document, bool addingToStyles) {
            if (addingToStyles) {
                // Name validation runs only when the style is being added to a collection, so a
                // name must be set before that point.
                this.ValidateName(document, this.name);
            }
            this.Document = document;
        }

        internal void SetDocument(DocumentModel document) {
            this.SetDocument(document, false);
        }

        private static bool HasStyleCircularError(List<Style> styles) {
            int lastIndex = styles.Count - 1;
            // IndexOf returns the first match, so the newest entry's index differs from lastIndex
            // only if an equal entry appeared earlier in the chain.
            return styles.IndexOf(styles[lastIndex]) != lastIndex;
        }

        internal bool TryResolveInternal<T, U>(External.Func<T, U> resolverFunc, out U value) where T : FormatData<T> {
            // Styles that do not provide T are skipped, but the walk continues through their
            // bases, so a closer style's value always wins over a further base.
            for (Style style = this; style != null; style = style.BaseStyleCore) {
                IFlyweightProvider<T> provider = style as IFlyweightProvider<T>;
                if (provider != null && provider.Item != null) {
                    value = resolverFunc(provider.Item);
                    // When U is a non-nullable value type this test is always true, so the first
                    // style with format data decides the result.
                    if (value != null) {
                        return true;
                    }
                }
            }
            // No style in the chain gave a value, so the out value is default(U) and the result is
            // false.
            value = default(U);
            return false;
        }

        internal void OnCloneInstance(Style style) {
            // The name, base style, document and format data are not copied here; the name comes
            // from CreateCloneInstance.
            style.id = this.id;
            style.isDefault = this.isDefault;
            style.aliases = this.aliases;
            style.link = this.link;
            style.uiPriority = this.uiPriority;
            style.semiHidden = this.semiHidden;
            style.unhideWhenUsed = this.unhideWhenUsed;
            style.qFormat = this.qFormat;
        }

        internal virtual bool StructurallyEquals(Style other) {
            if (other == null) {
                return false;
            }
            if (object.ReferenceEquals(this, other)) {
                return true;
            }
            // The id and the document are not compared, so equal styles from different documents
            // or with different ids still match.
            return this.StyleType == other.StyleType
                && this.name == other.name
                && this.isDefault == other.isDefault
                && this.aliases == other.aliases
                && this.link == other.link
                && this.uiPriority == other.uiPriority
                && this.semiHidden == other.semiHidden
                && this.unhideWhenUsed == other.unhideWhenUsed
                && this.qFormat == other.qFormat
                && AreBaseStylesStructurallyEquals(this, other);
        }

        private static bool AreBaseStylesStructurallyEquals(Style style1, Style style2) {
            Style baseStyle1 = style1.BaseStyleCore;
            Style baseStyle2 = style2.BaseStyleCore;
            // If both bases are null the styles match; if only one is null they do not.
            if (baseStyle1 == null || baseStyle2 == null) {
                return baseStyle1 == baseStyle2;
            }
            // This recurses along both chains; it ends because ValidateBaseStyle keeps chains free
            // of cycles.
            return baseStyle1.StructurallyEquals(baseStyle2);
        }

        public override string ToString() {
            // Returns null for a style created without a name.
            return this.name;
        }
    }

    /// <summary>
    /// Represents a style that can be applied to text.
    /// </summary>
    public sealed class CharacterStyle : Style,
        IFormatProvider<CharacterFormatData>, IResolver<CharacterFormatData>, IFlyweightProvider<CharacterFormatData> {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private CharacterStyle baseStyle;
        /// <summary>
        /// Also carries the style's document, which the Document getter reads from it.
        /// </summary>
        private CharacterFormatData characterFormatData;

        /// <summary>
        /// Initializes a new instance of the <see cref="CharacterStyle"/> class with
        /// the specified character style name.
        /// </summary>
        /// <param name="name">The name of the style.</param>
        public CharacterStyle(string name)
            : base(name) {
            // Starts with standalone empty data; attaching to a document replaces it with
            // factory-made data and copies these values in.
            this.characterFormatData = this.EmptyCharacterFormatData;
            this.baseStyle = null;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override StyleType StyleType { get { return StyleType.Character; } }
        /// <summary>
        /// Gets or sets the character formatting properties specified by this style.
        /// </summary>
        public CharacterFormat CharacterFormat {
            // Returns the stored object itself, so edits made through it change this style.
            get { return this.characterFormatData; }
            set {
                // The assert runs only in debug builds; the setter copies into the existing object
                // instead of replacing it.
                Debug.Assert(value != null);
                this.characterFormatData.Assign(value);
            }
        }
        /// <summary>
        /// Gets or sets the base style for the style.
        /// </summary>
        /// <exception cref="System.ArgumentException"><b>BaseStyle</b> is already part of <b>BaseStyle</b> chain; -or-
        /// <b>BaseStyle</b> is immediately based on this style and the base style setter is being called.
        /// </exception>
        /// <exception cref="InvalidReferenceException">The <b>BaseStyle</b> object passed to the setter belongs
        /// to another document.
        /// </exception>
        public new CharacterStyle BaseStyle {
            get { return this.baseStyle; }
            set { this.BaseStyleCore = value; }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override Style BaseStyleCore {
            get {
                return this.baseStyle;
            }
            set {
                // The cast throws for a base of another style type before any validation runs;
                // null passes through.
                CharacterStyle newStyle = (CharacterStyle)value;
                if (value != null) {
                    // Validation runs before the field changes, so a rejected base leaves the old
                    // one in place.
                    this.CheckBaseStyle(newStyle);
                }
                this.baseStyle = newStyle;
                // Both branches read this.Document, so the style must belong to a document before
                // its base is set, even to null.
                this.characterFormatData.SetParentFormat(newStyle == null ? 
                    this.Document.CharacterFormat.GetFormatData() : newStyle.CharacterFormat.GetFormatData());
            }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override DocumentModel Document {
            get {
                return this.characterFormatData.Document;
            }
            protected set {
                // Replacing the document creates fresh format data from that document's factory,
                // and any formatting set before is copied into it. Assigning null leaves the format data
                // null, after which Document and CharacterFormat can no longer be used.
                CharacterFormatData oldFormatData = this.characterFormatData;
                this.characterFormatData = value == null ? null : value.StyleFormatDataFactory.CharacterFormatDataFactory.Create();
                if (this.characterFormatData != null && oldFormatData != null) {
                    this.characterFormatData.Assign(oldFormatData);
                }
            }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item {
            get { return this.characterFormatData; }
            // Unlike the CharacterFormat setter, this replaces the stored reference rather than
            // copying into it.
            set { this.characterFormatData = value; }
        }
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory {
            // Needs an attached document, because it reads the factory from this.Document.
            get { return this.Document.StyleFormatDataFactory.CharacterFormatDataFactory; }
        }
        bool IResolver<CharacterFormatData>.TryResolve<U>(External.Func<CharacterFormatData, U> resolverFunc, out U value) {
            // With T fixed to CharacterFormatData, only CharacterStyle entries in the chain supply
            // values.
            return this.TryResolveInternal(resolverFunc, out value);
        }
        internal override Style CreateCloneInstance() {
            // Only the name carries over; settings, base style and formatting must be copied
            // separately.
            return new CharacterStyle(this.Name);
        }
        internal override bool StructurallyEquals(Style style) {
            CharacterStyle other = style as CharacterStyle;
            // The format data is compared with object.Equals, so it counts as equal when both
            // sides are null or when the type's own Equals says so.
            return other != null && base.StructurallyEquals(other)
                && object.Equals(this.characterFormatData, other.characterFormatData);
        }
    }
}
