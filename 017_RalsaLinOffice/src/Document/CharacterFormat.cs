/*
 * Exposes run-level character formatting as public properties over a CharacterFormatData reached
 * through a provider. Getters pass a selector to ResolveValue, which hands the provider to the
 * base Format resolution, and substitute a fixed fallback when the result is null. Setters all go
 * through SetProperty and FlyweightUtilities.ExecuteModify. Paired flags (strikethrough and double
 * strikethrough, superscript and subscript, small caps and all caps) are kept exclusive both when
 * written and when read. Font names are handled by a lazily created Fonts object built on this
 * instance as its IFontsDataProvider. Operator equality compares the provider object, while
 * ResolvedEquals compares effective values.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.Runtime.CompilerServices;
using RalsaLin.Office.Document.Rendering;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Tracking;
using RalsaLin.Office.Document.Utilities.Flyweight;

namespace RalsaLin.Office.Document
{
    public sealed class CharacterFormat : Format, IFontsDataProvider
    {
        internal const double DefaultSize = 11;
        internal const double FallbackSize = 10;
        internal const string DefaultFontName = "Calibri";
        /// <summary>
        /// Used only as a set through ContainsKey, so every value is null. HighlightColor rejects
        /// any color outside these keys. Color.Empty is a key, so it passes the check.
        /// </summary>
        private static readonly IDictionary<Color, object> highlightColors = new Dictionary<Color, object>
        {
            { Color.Black, null },
            { Color.Blue, null },
            { Color.Cyan, null },
            { Color.DarkBlue, null },
            { Color.DarkCyan, null },
            { Color.DarkGray, null },
            { Color.DarkGreen, null },
            { Color.DarkMagenta, null },
            { Color.DarkRed, null },
            { Color.DarkYellow, null },
            { Color.Green, null },
            { Color.LightGray, null },
            { Color.Magenta, null },
            { Color.Empty, null },
            { Color.Red, null },
            { Color.White, null },
            { Color.Yellow, null }
        };

        /// <summary>
        /// Source of the data. It may be a standalone CharacterFormatData, which is itself an
        /// IFormatProvider&lt;CharacterFormatData&gt;, or an owning object. Equality and hashing
        /// use this reference, so replacing it changes the identity of the format.
        /// </summary>
        internal IFormatProvider<CharacterFormatData> provider;
        /// <summary>
        /// Created on first use by the Fonts property, then reused.
        /// </summary>
        private Fonts fonts;

        /// <summary>
        /// Gives the format its own empty data as the provider, with no owner.
        /// </summary>
        public CharacterFormat() : this(new CharacterFormatData())
        {
        }

        internal CharacterFormat(IFormatProvider<CharacterFormatData> provider)
        {
            if (provider == null)
            {
                throw new ArgumentNullException(nameof(provider));
            }

            this.provider = provider;
        }

        /// <summary>
        /// Reads through the provider on each access, so a change of provider or of provider.Item
        /// shows up at once.
        /// </summary>
        internal CharacterFormatData Data => provider.Item;

        internal void SetData(CharacterFormatData data)
        {
            // A CharacterFormatData can act as its own provider, so the new data is wrapped this
            // way and passed to the base SetOwner together with the current provider.
            IFormatProvider<CharacterFormatData> dataProvider = data;
            Format.SetOwner(provider, ref dataProvider);
        }

        protected override DocumentModel DocumentCore => Data.Document;

        internal void SetOwner(IFormatProvider<CharacterFormatData> parent, ref CharacterFormatData characterFormatDataField)
        {
            SetOwner(parent, ref provider, ref characterFormatDataField);
        }

        internal void SetOwner(IFormatProvider<CharacterFormatData> parent)
        {
            SetOwner(parent, ref provider);
        }

        public CharacterStyle Style
        {
            get
            {
                return Data.Style;
            }
            [param: AllowNull]
            set
            {
                CheckStyleSetting(value);
                SetProperty(data => data.Style = value);
            }
        }

        public bool Strikethrough
        {
            get
            {
                return ResolveDependentProperties(data => data.Strikethrough, data => data.DoubleStrikethrough);
            }
            set
            {
                // Setting true clears DoubleStrikethrough to null only when it is explicitly true
                // in the same data. Setting false leaves the other flag as it is.
                SetProperty(data =>
                {
                    data.Strikethrough = value;
                    if (value && data.DoubleStrikethrough == true)
                    {
                        data.DoubleStrikethrough = null;
                    }
                });
            }
        }

        public bool DoubleStrikethrough
        {
            get
            {
                // Reads with the roles reversed from Strikethrough. An explicit
                // DoubleStrikethrough wins, and a true Strikethrough with no DoubleStrikethrough
                // value reads as false.
                return ResolveDependentProperties(data => data.DoubleStrikethrough, data => data.Strikethrough);
            }
            set
            {
                SetProperty(data =>
                {
                    data.DoubleStrikethrough = value;
                    if (value && data.Strikethrough == true)
                    {
                        data.Strikethrough = null;
                    }
                });
            }
        }

        public bool Superscript
        {
            get
            {
                // For example, data with Superscript null and Subscript true resolves to false
                // here. Data where both are null returns null from the selector, and the final
                // fallback is false.
                return ResolveDependentProperties(data => data.Superscript, data => data.Subscript);
            }
            set
            {
                SetProperty(data =>
                {
                    data.Superscript = value;
                    if (value && data.Subscript == true)
                    {
                        data.Subscript = null;
                    }
                });
            }
        }

        public bool Subscript
        {
            get
            {
                return ResolveDependentProperties(data => data.Subscript, data => data.Superscript);
            }
            set
            {
                // Mirrors Superscript: a true value clears an explicit true Superscript, so data
                // never ends with both set by this setter.
                SetProperty(data =>
                {
                    data.Subscript = value;
                    if (value && data.Superscript == true)
                    {
                        data.Superscript = null;
                    }
                });
            }
        }

        public bool SmallCaps
        {
            get
            {
                // Same dependent resolution as the other pairs, with AllCaps as the flag that
                // forces false.
                return ResolveDependentProperties(data => data.SmallCaps, data => data.AllCaps);
            }
            set
            {
                SetProperty(data =>
                {
                    data.SmallCaps = value;
                    if (value && data.AllCaps == true)
                    {
                        data.AllCaps = null;
                    }
                });
            }
        }

        public bool AllCaps
        {
            get
            {
                return ResolveDependentProperties(data => data.AllCaps, data => data.SmallCaps);
            }
            set
            {
                SetProperty(data =>
                {
                    data.AllCaps = value;
                    if (value && data.SmallCaps == true)
                    {
                        data.SmallCaps = null;
                    }
                });
            }
        }

        public bool Hidden
        {
            get
            {
                // A null result from resolution means no value was found, and the property reads
                // as false.
                return ResolveValue(data => data.Hidden) ?? false;
            }
            set
            {
                SetProperty(data => data.Hidden = value);
            }
        }

        public bool Bold
        {
            get
            {
                return ResolveValue(data => data.Bold) ?? false;
            }
            set
            {
                SetProperty(data => data.Bold = value);
            }
        }

        public bool Italic
        {
            get
            {
                return ResolveValue(data => data.Italic) ?? false;
            }
            set
            {
                SetProperty(data => data.Italic = value);
            }
        }

        public bool RightToLeft
        {
            get
            {
                return ResolveValue(data => data.RightToLeft) ?? false;
            }
            set
            {
                SetProperty(data => data.RightToLeft = value);
            }
        }

        /// <summary>
        /// Has no setter here. It is read by FontRenderingOptions and ResolvedEquals.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool ComplexScript
        {
            get
            {
                return ResolveValue(data => data.ComplexScript) ?? false;
            }
        }

        public double Size
        {
            get
            {
                // The fallback is FallbackSize (10), not DefaultSize (11).
                return ResolveValue(data => data.Size) ?? FallbackSize;
            }
            set
            {
                SetProperty(data => data.Size = value);
            }
        }

        public string FontName
        {
            get
            {
                // Name reads and writes are delegated to Fonts, so a null set is passed on to
                // Fonts unchanged.
                return Fonts.FontName;
            }
            [param: AllowNull]
            set
            {
                Fonts.FontName = value;
            }
        }

        internal Fonts Fonts
        {
            get
            {
                if (fonts == null)
                {
                    // Passes this instance, so Fonts gets its data through the IFontsDataProvider
                    // members at the end of the class.
                    fonts = new Fonts(this);
                }

                return fonts;
            }
        }

        public UnderlineType UnderlineStyle
        {
            get
            {
                // An unresolved value gives default(UnderlineType) through GetValueOrDefault.
                return ResolveValue(data => data.UnderlineStyle).GetValueOrDefault();
            }
            set
            {
                SetProperty(data => data.UnderlineStyle = value);
            }
        }

        public Color FontColor
        {
            get
            {
                // An unset color is treated as Color.Auto. Any Auto value, stored or defaulted, is
                // replaced by a computed contrast color.
                var color = ResolveValue(data => data.FontColor) ?? Color.Auto;

                if (!color.IsAuto)
                {
                    return color;
                }

                return AutoForegroundColor;
            }
            set
            {
                SetProperty(data => data.FontColor = value);
            }
        }

        public Color HighlightColor
        {
            get
            {
                return ResolveValue(data => data.HighlightColor) ?? Color.Empty;
            }
            set
            {
                // Throws before SetProperty runs, so a rejected color leaves the data unchanged.
                if (!highlightColors.ContainsKey(value))
                {
                    throw new InvalidOperationException(Messages.InvalidHighlightColor(value));
                }

                SetProperty(data => data.HighlightColor = value);
            }
        }

        public Color BackgroundColor
        {
            get
            {
                // Reads the color of the Shading object. Data with no Shading gives null, which
                // falls back to Color.Empty.
                return ResolveValue(data => data.Shading?.Color) ?? Color.Empty;
            }
            set
            {
                // Keeps the other fields of any existing shading by calling SetColor on it. When
                // there is none, it creates a ShadingData holding only the color.
                SetProperty(data => data.Shading = data.Shading?.SetColor(value) ?? new ShadingData(null, null, value));
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal Color ResolvedBackgroundColor
        {
            get
            {
                // Within each data, a highlight color takes precedence over the shading color.
                // Shading is used only when HighlightColor is null.
                return ResolveValue(data => data.HighlightColor ?? data.Shading?.Color) ?? Color.Empty;
            }
        }

        public Color UnderlineColor
        {
            get
            {
                // Falls back to the resolved FontColor, including its automatic contrast color,
                // when no underline color is set.
                return ResolveValue(data => data.UnderlineColor) ?? FontColor;
            }
            set
            {
                SetProperty(data => data.UnderlineColor = value);
            }
        }

        public double Kerning
        {
            get
            {
                return ResolveValue(data => data.Kerning) ?? 0;
            }
            set
            {
                SetProperty(data => data.Kerning = value);
            }
        }

        public double Spacing
        {
            get
            {
                return ResolveValue(data => data.Spacing) ?? 0;
            }
            set
            {
                SetProperty(data => data.Spacing = value);
            }
        }

        public double Position
        {
            get
            {
                return ResolveValue(data => data.Position) ?? 0;
            }
            set
            {
                SetProperty(data => data.Position = value);
            }
        }

        public int Scaling
        {
            get
            {
                // 100 is the fallback when no scaling is set.
                return ResolveValue(data => data.Scaling) ?? 100;
            }
            set
            {
                SetProperty(data => data.Scaling = value);
            }
        }

        public SingleBorder Border
        {
            get
            {
                return ResolveValue(data => data.Border) ?? SingleBorder.None;
            }
            set
            {
                SetProperty(data => data.Border = value);
            }
        }

        public CultureInfo Language
        {
            get
            {
                return ResolveValue(data => data.Language) ?? CultureInfo.InvariantCulture;
            }
            set
            {
                SetProperty(data => data.Language = value);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Color AutoForegroundColor
        {
            get
            {
                // Only a provider that is an Element gives a background to measure. Any other
                // provider gets black.
                if (provider is Element paragraph)
                {
                    double backgroundLuminanace = paragraph.ResolvedBackgroundColor.Luminanace;
                    // Compares the contrast against luminance 0 with the contrast against
                    // luminance 1. Black is chosen when it contrasts at least as well, so a tie
                    // goes to black.
                    return Color.Contrast(backgroundLuminanace, 0) >= Color.Contrast(backgroundLuminanace, 1) ? Color.Black : Color.White;
                }

                return Color.Black;
            }
        }

        internal Revision ParagraphRevision
        {
            get
            {
                // Has no fallback, so the result is null when nothing is resolved.
                return ResolveValue(data => data.ParagraphRevision);
            }
            set
            {
                SetProperty(data => data.ParagraphRevision = value);
            }
        }

        internal CharacterFormatRevision FormatRevision
        {
            get
            {
                // Reads the local data directly rather than resolving it, unlike most getters.
                return Data.FormatRevision;
            }
            set
            {
                SetProperty(data => data.FormatRevision = value);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        object IFontsDataProvider.Provider
        {
            get
            {
                // Exposes the raw provider, not the resolved data.
                return provider;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal CharCategoryOptions FontRenderingOptions
        {
            get
            {
                var options = CharCategoryOptions.None;

                // Flags build up independently. For example, an EastAsia hint with RightToLeft set
                // gives HintEastAsia | RightToLeft, and ComplexScript is added only when it
                // resolves to true.
                if (Fonts.Hint == FontHint.EastAsia)
                {
                    options |= CharCategoryOptions.HintEastAsia;
                }

                if (ComplexScript)
                {
                    options |= CharCategoryOptions.ComplexScript;
                }

                if (RightToLeft)
                {
                    options |= CharCategoryOptions.RightToLeft;
                }

                return options;
            }
        }

        private void SetProperty(Action<CharacterFormatData> action)
        {
            // Every setter in the class, and the IFontsDataProvider Set member, goes through
            // ExecuteModify with the current provider.
            FlyweightUtilities.ExecuteModify(provider, action);
        }

        public override void ClearFormatting()
        {
            // A standalone format replaces its data with a new empty instance. An owned format
            // sets provider.Item to null and keeps the same provider.
            if (provider is CharacterFormatData)
            {
                provider = new CharacterFormatData();
            }
            else
            {
                provider.Item = null;
            }
        }

        public override bool Equals(object obj)
        {
            // Uses the operator below, so two formats are equal only when they share the same
            // provider object, even if their values match.
            return this == obj as CharacterFormat;
        }

        internal bool ResolvedEquals(CharacterFormat item)
        {
            if (item == null)
            {
                return false;
            }

            // Compares effective values, except Border and Fonts, which are compared on the local
            // Data without resolution. FontName and FontRenderingOptions still cover the resolved
            // font side.
            return AllCaps == item.AllCaps
                && AutoForegroundColor == item.AutoForegroundColor
                && Bold == item.Bold
                && Data.Border == item.Data.Border
                && ComplexScript == item.ComplexScript
                && DoubleStrikethrough == item.DoubleStrikethrough
                && FontColor == item.FontColor
                && FontName == item.FontName
                && FontRenderingOptions == item.FontRenderingOptions
                && Data.Fonts == item.Data.Fonts
                && HighlightColor == item.HighlightColor
                && Italic == item.Italic
                && Kerning == item.Kerning
                && Language.Equals(item.Language)
                && Position == item.Position
                && ResolvedBackgroundColor == item.ResolvedBackgroundColor
                && RightToLeft == item.RightToLeft
                && Scaling == item.Scaling
                && Size == item.Size
                && SmallCaps == item.SmallCaps
                && Spacing == item.Spacing
                && Strikethrough == item.Strikethrough
                && Subscript == item.Subscript
                && Superscript == item.Superscript
                && UnderlineColor == item.UnderlineColor
                && UnderlineStyle == item.UnderlineStyle
            ;
        }

        public override int GetHashCode()
        {
            // Hashes the provider reference, which matches the provider-identity test in operator
            // ==.
            return provider.GetHashCode();
        }

        public static bool operator ==(CharacterFormat first, CharacterFormat second)
        {
            // The object casts prevent the null checks from calling this operator again. Two nulls
            // are equal through ReferenceEquals.
            return ReferenceEquals(first, second) || ((object)first != null && (object)second != null && first.provider == second.provider);
        }

        public static bool operator !=(CharacterFormat first, CharacterFormat second)
        {
            return !(first == second);
        }

        public CharacterFormat Clone()
        {
            return Clone(false);
        }

        public CharacterFormat Clone(bool resolveValues)
        {
            // The clone gets the resolved effective values when resolveValues is true, otherwise
            // the local values. This instance is passed as the source.
            var data = Data.Clone(resolveValues, this);
            // Clears the document link so the copy is not attached to any document.
            data.Document = null;
            return new CharacterFormat(data);
        }

        private T ResolveValue<T>(Func<CharacterFormatData, T> resolverFunc)
        {
            // Passes the provider with an identity mapping, so the selector runs on
            // CharacterFormatData unchanged.
            return ResolveValue(provider, resolverFunc, doc => doc);
        }

        private bool ResolveDependentProperties(Func<CharacterFormatData, bool?> masterResolverFunc, Func<CharacterFormatData, bool?> slaveResolverFunc)
        {
            return ResolveValue(data =>
            {
                var value = masterResolverFunc(data);
                // An explicit master value is returned as it is. Otherwise, a true slave value
                // forces false. Otherwise null is returned, leaving the outcome to the rest of
                // resolution and the final false fallback.
                return value != null ? value.Value : slaveResolverFunc(data) == true ? false : (bool?)null;
            }) ?? false;
        }

        internal static bool IsHighlightColorSupported(Color color)
        {
            return highlightColors.ContainsKey(color);
        }

        FontHint IFontsDataProvider.ResolveHint()
        {
            // Missing Fonts data gives a null hint, which becomes default(FontHint).
            return ResolveValue(data => data.Fonts?.Hint).GetValueOrDefault();
        }

        string IFontsDataProvider.Resolve(Func<FontsData, string> fontNameGetter)
        {
            // Substitutes FontsData.Empty when no fonts data is set, so fontNameGetter never
            // receives null.
            return ResolveValue(data => fontNameGetter(data.Fonts ?? FontsData.Empty));
        }

        void IFontsDataProvider.Set(Func<FontsData, FontsData> fontsDataSetter)
        {
            // Same fallback as Resolve: the setter always starts from FontsData.Empty when no
            // fonts data is stored.
            FlyweightUtilities.ExecuteModify(provider, data => data.Fonts = fontsDataSetter(data.Fonts ?? FontsData.Empty));
        }
    }
}
