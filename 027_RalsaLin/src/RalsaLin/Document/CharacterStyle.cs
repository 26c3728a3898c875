using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Utilities.Flyweight;

namespace RalsaLin.Document
{
    /// <summary>
    /// Represents a character style. Chracter styles are styles that hold character formating options.
    /// </summary>
    /// <seealso cref="Style"/>
    /// <seealso cref="RalsaLin.Document.StyleImplementation.IFormatProvider{T}"/>
    public sealed class CharacterStyle : Style, IFormatProvider<CharacterFormatData>, IResolver<CharacterFormatData>, IFlyweightProvider<CharacterFormatData>
    {
        #region Constructors
        /// <summary>
        /// Initializes a new instance of the <see cref="CharacterStyle"/> class.
        /// </summary>
        /// <param name="name">The name.</param>
        public CharacterStyle(string name)
            : base(name)
        {
        }
        #endregion

        #region Properties
        /// <summary>
        /// Gets the style type.
        /// </summary>
        /// <value>
        /// The style type.
        /// </value>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override StyleType StyleType
        {
            get
            {
                return StyleType.Character;
            }
        }

        /// <summary>
        /// Gets or sets the character format.
        /// </summary>
        /// <value>
        /// The character format.
        /// </value>
        public CharacterFormat CharacterFormat
        {
            get
            {
                return new CharacterFormat(this);
            }
            [param: AllowNull]
            set
            {
                var self = (IFlyweightProvider<CharacterFormatData>)this;
                if (value == null)
                {
                    self.Item = null;
                }
                else
                {
                    value.SetOwner(this, ref characterFormatData);
                }
            }
        }

        /// <summary>
        /// Gets the CharacterFormatData associated with this Style.
        /// </summary>
        /// <returns>CharacterFormatData holding formatting information.</returns>
        internal CharacterFormatData GetCharacterFormatData()
        {
            return characterFormatData;
        }

        CharacterFormatData characterFormatData = new CharacterFormatData();
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        CharacterStyle baseStyle;

        /// <summary>
        /// Gets or sets the base style.
        /// </summary>
        /// <value>
        /// The base style.
        /// </value>
        public CharacterStyle BaseStyle
        {
            get
            {
                return baseStyle;
            }
            set
            {
                BaseStyleCore = value;
            }
        }

        /// <summary>
        /// Gets or sets the base style core.
        /// </summary>
        /// <value>
        /// The base style core.
        /// </value>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override Style BaseStyleCore
        {
            get
            {
                return baseStyle;
            }
            set
            {
                CheckBaseStyle(value);
                baseStyle = (CharacterStyle)value;
            }
        }

        /// <summary>
        /// Gets the document.
        /// </summary>
        /// <value>
        /// The document.
        /// </value>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override DocumentModel Document
        {
            get
            {
                return characterFormatData != null ? characterFormatData.Document : default;
            }
            protected set
            {
                if (value is null)
                    throw new System.InvalidOperationException();

                characterFormatData.Document = value;
                value.FormatCache.CharacterFormatDataCache.AddItem(this);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        CharacterFormatData IFlyweightProvider<CharacterFormatData>.Item
        {
            get
            {
                return characterFormatData;
            }
            set
            {
                characterFormatData = value ?? (Document == null ? new CharacterFormatData() : Document.FormatCache.EmptyCharacterFormatData);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FlyweightFactory<CharacterFormatData> IFlyweightProvider<CharacterFormatData>.Factory
        {
            get
            {
                return Document != null ? Document.FormatCache.CharacterFormatDataCache : null;
            }
        }
        #endregion

        #region Methods

        /// <summary>
        /// Tries the resolve value by invoking resolver function. If current style does not provide a value specified in the function, the result will be false.
        /// </summary>
        /// <typeparam name="U"></typeparam>
        /// <param name="resolverFunc">The resolver function.</param>
        /// <param name="value"></param>
        /// <returns>
        /// True if sucesful, false otherwise.
        /// </returns>
        bool IResolver<CharacterFormatData>.TryResolve<U>(System.Func<CharacterFormatData, U> resolverFunc, out U value)
        {
            return TryResolveInternal(resolverFunc, out value);
        }

        internal override Style CreateCloneInstance()
        {
            var clonedStyle = new CharacterStyle(Name);
            OnCloneInstance(clonedStyle);
            return clonedStyle;
        }

        internal override bool StructurallyEquals(Style style)
        {
            return base.StructurallyEquals(style) &&
                this.characterFormatData.StructurallyEquals(((CharacterStyle)style).characterFormatData);
        }

        internal override bool ResolvedEquals(Style style)
        {
            CharacterStyle charStyle = style as CharacterStyle;
            return charStyle != null && StructurallyEquals(charStyle) && this.CharacterFormat.ResolvedEquals(charStyle.CharacterFormat);
        }
        #endregion
    }
}
