namespace RalsaLin.Office.Document
{
    using System;
    using RalsaLin.Office.Document.StyleImplementation;
    using RalsaLin.Office.Document.Utilities;
    using RalsaLin.Office.Document.Utilities.Flyweight;

    /// <summary>
    /// Represents a paragraph style.
    /// </summary>
    public sealed class ParagraphStyle : Style, IFormatProvider<ParagraphFormatData>, IListFormatProvider, IFormatProvider<CharacterFormatData>
    {
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private ParagraphStyle baseStyle;
        private StyleImplementation.ParagraphFormatData paragraphFormatData;

        internal StyleImplementation.ListFormatData listFormatData;
        private StyleImplementation.CharacterFormatData characterFormatData;

        /// <summary>
        /// Initializes a new instance of the <see cref="ParagraphStyle" /> class.
        /// </summary>
        /// <param name="name">The style name.</param>
        public ParagraphStyle(string name)
            : base(name)
        {
            this.VerifyNotNull(name, "name");
            this.paragraphFormatData = ParagraphFormatData.Empty;
        }

        /// <summary>
        /// Gets a style type.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        public override StyleType StyleType
        {
            get { return StyleType.ParagraphStyle; }
        }

        /// <summary>
        /// Gets or sets a paragraph format.
        /// </summary>
        public ParagraphFormat ParagraphFormat
        {
            get
            {
                return this.paragraphFormatData.ParagraphFormat;
            }
            set
            {
                this.VerifyNotNull(value);
                this.VerifyOwnership(value);

                this.paragraphFormatData = value.formatData;
            }
        }

        /// <summary>
        /// Gets or sets a list format.
        /// </summary>
        public ListFormat ListFormat
        {
            get
            {
                ListFormat listFormat;
                if (!((IResolver<ListFormatData>)this).TryResolve(
                                data => new ListFormat(
                                    this, 
                                    null,
                                    data.ListLevelNumber ?? 0),
                                out listFormat))
                {
                    listFormat = new ListFormat(this);
                }

                return listFormat;
            }

            set
            {
                this.VerifyNotNull(value);
                this.VerifyOwnership(value);

                this.listFormatData = value.formatData;
            }
        }

        /// <summary>
        /// Gets or sets a character format.
        /// </summary>
        public CharacterFormat CharacterFormat
        {
            get
            {
                return (this.characterFormatData ?? CharacterFormatData.Empty).CharacterFormat;
            }

            set
            {
                this.VerifyNotNull(value);
                this.VerifyOwnership(value);

                this.characterFormatData = value.formatData;
            }
        }

        /// <summary>
        /// Gets or sets a base style.
        /// </summary>
        public ParagraphStyle BaseStyle
        {
            get
            {
                this.Document.ResolveStyleReferences();
                return this.BaseStyleCore as ParagraphStyle;
            }

            set
            {
                this.BaseStyleCore = value;
                this.Document.RefreshBaseStyle();
            }
        }

        /// <summary>
        /// Gets or sets a base style.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        protected override Style BaseStyleCore
        {
            get
            {
                return this.baseStyle;
            }
            
            set
            {
                Style oldValue = this.baseStyle;
                this.baseStyle = (ParagraphStyle)value;
                this.NotifyPropertyChanged(oldValue, value);
            }
        }

        /// <summary>
        /// Gets a document model.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        public override DocumentModel Document
        {
            get
            {
                return (DocumentModel)this.CommonParent;
            }

            protected set
            {
                this.CommonParent = value;
            }
        }

        /// <summary>
        /// Gets or sets a paragraph format.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        StyleImplementation.ParagraphFormatData IFlyweightProvider<ParagraphFormatData>.Item
        {
            get
            {
                return this.paragraphFormatData;
            }

            set
            {
                this.paragraphFormatData = value;
            }
        }

        /// <summary>
        /// Gets a factory object that creates flyweight objects for this element.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        FlyweightFactory<ParagraphFormatData> IFlyweightProvider<ParagraphFormatData>.Factory
        {
            get
            {
                return this.Document.flyweightFactory.ParagraphFormatDataFactory;
            }
        }

        /// <summary>
        /// Attempts to resolve a value by evaluating a resolver function over the nearest format provider object.
        /// This implementation looks for formatting up the style hierarchy.
        /// </summary>
        /// <typeparam name="U">The resolver return type.</typeparam>
        /// <param name="resolverFunc">The resolver function.</param>
        /// <param name="value">When this method returns, contains the value resulting from evaluating the resolver function over 
        /// the nearest format provider object or any of its parents in the style hierarchy. This parameter is passed uninitialized.</param>
        /// <returns><see langword="true" /> if the value was successfully resolved; otherwise, <see langword="false" />.</returns>
        bool IResolver<ParagraphFormatData>.TryResolve<U>(Func<ParagraphFormatData, U> resolverFunc, out U value)
        {
            return this.TryResolveInternal<U>(resolverFunc, false, out value);
        }

        /// <summary>
        /// Attempts to resolve a value by evaluating a resolver function over the nearest format provider object.
        /// This implementation looks for formatting up the style hierarchy.
        /// </summary>
        /// <typeparam name="U">The resolver return type.</typeparam>
        /// <param name="resolverFunc">The resolver function.</param>
        /// <param name="listRemoved"><c>true</c> if list is removed.</param>
        /// <param name="value">When this method returns, contains the value resulting from evaluating the resolver function over 
        /// the nearest format provider object or any of its parents in the style hierarchy. This parameter is passed uninitialized.</param>
        /// <returns><see langword="true" /> if the value was successfully resolved; otherwise, <see langword="false" />.</returns>
        internal bool TryResolveInternal<U>(Func<ParagraphFormatData, U> resolverFunc, bool listRemoved, out U value)
        {
            ParagraphFormatData data = this.paragraphFormatData;
            if (data != null
                && resolverFunc(data) != null
                && !listRemoved)
            {
                value = resolverFunc(data);
                return true;
            }

            ParagraphStyle parentStyle = this.BaseStyle;
            if (parentStyle == null)
            {
                value = default(U);
                return false;
            }

            return ((IResolver<ParagraphFormatData>)parentStyle).TryResolve(resolverFunc, out value);
        }

        /// <summary>
        /// Gets or sets a character format.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        StyleImplementation.CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item
        {
            get
            {
                return this.characterFormatData;
            }

            set
            {
                this.characterFormatData = value;
            }
        }

        /// <summary>
        /// Gets a factory object that creates flyweight objects for this element.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory
        {
            get
            {
                return this.Document.flyweightFactory.CharacterFormatDataFactory;
            }
        }

        /// <summary>
        /// Attempts to resolve a value by evaluating a resolver function over the nearest format provider object.
        /// This implementation looks for formatting up the style hierarchy.
        /// </summary>
        /// <typeparam name="U">The resolver return type.</typeparam>
        /// <param name="resolverFunc">The resolver function.</param>
        /// <param name="value">When this method returns, contains the value resulting from evaluating the resolver function over 
        /// the nearest format provider object or any of its parents in the style hierarchy. This parameter is passed uninitialized.</param>
        /// <returns><see langword="true" /> if the value was successfully resolved; otherwise, <see langword="false" />.</returns>
        bool IResolver<CharacterFormatData>.TryResolve<U>(Func<CharacterFormatData, U> resolverFunc, out U value)
        {
            CharacterFormatData data = this.characterFormatData;
            if (data != null && resolverFunc(data) != null)
            {
                value = resolverFunc(data);
                return true;
            }

            ParagraphStyle parentStyle = this.BaseStyle;
            if (parentStyle != null)
            {
                return ((IResolver<CharacterFormatData>)parentStyle).TryResolve(resolverFunc, out value);
            }

            return this.Document.DirectFormattingProvider.TryResolve(resolverFunc, out value);
        }

        /// <summary>
        /// Creates a clone instance of this object.
        /// This method does not duplicate any underlying low-level structure.
        /// </summary>
        /// <returns>A clone instance of this object.</returns>
        internal override Style CreateCloneInstance()
        {
            ParagraphStyle clone = (ParagraphStyle)this.MemberwiseClone();
            clone.paragraphFormatData = this.paragraphFormatData;
            clone.characterFormatData = this.characterFormatData;
            return clone;
        }

        /// <summary>
        /// Structurally compares the current instance with another object.
        /// </summary>
        /// <param name="style">The element to compare with the current instance.</param>
        /// <returns><see langword="true" /> if the two elements are structurally equal; otherwise, <see langword="false" />.</returns>
        internal override bool StructurallyEquals(Style style)
        {
            ParagraphStyle paragraphStyle = (ParagraphStyle)style;
            return this.paragraphFormatData == paragraphStyle.paragraphFormatData &&
                this.listFormatData == paragraphStyle.listFormatData && 
                this.characterFormatData == paragraphStyle.characterFormatData;
        }

        /// <summary>
        /// Gets or sets a list level number.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        int IListFormatProvider.ListLevelNumber
        {
            get
            {
                return 0;
            }

            set
            {
            }
        }

        /// <summary>
        /// Gets or sets a list format.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        ListFormatData IFlyweightProvider<ListFormatData>.Item
        {
            get
            {
                return this.listFormatData;
            }

            set
            {
                this.listFormatData = value;
            }
        }

        /// <summary>
        /// Gets a factory object that creates flyweight objects for this element.
        /// </summary>
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        FlyweightFactory<ListFormatData> IFlyweightProvider<ListFormatData>.Factory
        {
            get
            {
                return null;
            }
        }

        /// <summary>
        /// Attempts to resolve a value by evaluating a resolver function over the nearest format provider object.
        /// This implementation looks for formatting up the style hierarchy.
        /// </summary>
        /// <typeparam name="U">The resolver return type.</typeparam>
        /// <param name="resolverFunc">The resolver function.</param>
        /// <param name="value">When this method returns, contains the value resulting from evaluating the resolver function over 
        /// the nearest format provider object or any of its parents in the style hierarchy. This parameter is passed uninitialized.</param>
        /// <returns><see langword="true" /> if the value was successfully resolved; otherwise, <see langword="false" />.</returns>
        bool IResolver<ListFormatData>.TryResolve<U>(Func<ListFormatData, U> resolverFunc, out U value)
        {
            ListFormatData data = this.listFormatData;
            if (data != null && resolverFunc(data) != null &&
                new ListStyleInstance(this).Style != null)
            {
                value = resolverFunc(data);
                return true;
            }

            ParagraphStyle parentStyle = this.BaseStyle;
            if (parentStyle == null)
            {
                value = default(U);
                return false;
            }

            return ((IResolver<ListFormatData>)parentStyle).TryResolve(resolverFunc, out value);
        }
    }
}
