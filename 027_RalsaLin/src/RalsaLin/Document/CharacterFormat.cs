/*
 * Exposes a text run's character formatting as plain properties over a CharacterFormatData held
 * through a provider. Getters go through the base ResolveValue with a per-level selector and fall
 * back to a fixed default when nothing resolves; setters go through SetProperty, which hands a
 * mutating lambda to FlyweightUtilities.ExecuteModify. Three flag pairs
 * (Strikethrough/DoubleStrikethrough, Superscript/Subscript, SmallCaps/AllCaps) are kept exclusive
 * on both write and read. The == operator and GetHashCode use the provider's identity, while
 * ResolvedEquals compares resolved values. Font names go through a lazily created Fonts object
 * that calls back into this class through the IFontsDataProvider members at the end.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Tracking;
using RalsaLin.Document.Utilities.Flyweight;

namespace RalsaLin.Document
{
    /// <summary>
    /// Represents character formatting.
    /// </summary>
    public sealed class CharacterFormat : Format, IFontsDataProvider
    {
        internal const double DefaultSize = 11;
        /// <summary>
        /// Size returns this value when no level supplies a size, so an unset size reads as 10, not
        /// DefaultSize.
        /// </summary>
        internal const double FallbackSize = 10;
        internal const string DefaultFontName = "Calibri";

        /// <summary>
        /// Either a standalone CharacterFormatData, which the public constructor and Clone create,
        /// or some other provider whose Item holds the data. The == operator and GetHashCode use
        /// the identity of this reference, and ClearFormatting branches on its runtime type.
        /// </summary>
        internal IFormatProvider<CharacterFormatData> provider;

        /// <summary>
        /// Created on first use by the Fonts property and bound to this instance, so font reads and
        /// writes go through the IFontsDataProvider members below.
        /// </summary>
        private Fonts fonts;


        /// <overloads>
        /// Initializes a new instance of the <see cref="CharacterFormat"/> class.
        /// </overloads>
        /// <summary>
        /// 文字式を初期化します。
        /// </summary>
        public CharacterFormat()
            : this(new CharacterFormatData())
        {
        }

        /// <summary>
        /// The public constructor passes a fresh CharacterFormatData here, which shows that the
        /// data type itself implements the provider interface.
        /// </summary>
        internal CharacterFormat(IFormatProvider<CharacterFormatData> provider)
        {
            if (provider == null)
                throw new ArgumentNullException("provider");
            this.provider = provider;
        }

        /// <summary>
        /// Reads provider.Item on every access, so it reflects whatever data the provider holds at
        /// that moment.
        /// </summary>
        internal CharacterFormatData Data
        {
            get
            {
                return this.provider.Item;
            }
        }

        /// <summary>
        /// The data is handed to Format.SetOwner as a provider together with the current provider.
        /// The local exists only because SetOwner takes that argument by ref.
        /// </summary>
        internal void SetData(CharacterFormatData data)
        {
            IFormatProvider<CharacterFormatData> temp = data;
            Format.SetOwner<CharacterFormatData, IFormatProvider<CharacterFormatData>>(this.provider, ref temp);
        }

        /// <summary>
        /// Clone sets Document to null, so a cloned format reports no document here.
        /// </summary>
        protected override DocumentModel DocumentCore
        {
            get { return this.Data.Document; }
        }

        /// <summary>
        /// this.provider is passed by ref so the base helper can replace the reference this format
        /// holds.
        /// </summary>
        internal void SetOwner(IFormatProvider<CharacterFormatData> parent, ref CharacterFormatData characterFormatDataField)
        {
            SetOwner(parent, ref this.provider, ref characterFormatDataField);
        }

        internal void SetOwner(IFormatProvider<CharacterFormatData> parent)
        {
            Format.SetOwner<CharacterFormatData, IFormatProvider<CharacterFormatData>>(parent, ref this.provider);
        }

        /// <summary>
        /// 文字スタイルを設定します。
        /// </summary>
        public CharacterStyle Style
        {
            get
            {
                return this.Data.Style;
            }
            [param: AllowNull]
            set
            {
                // The style check runs before SetProperty, so the data is only modified after the
                // check has returned.
                CheckStyleSetting(value);
                this.SetProperty(data => data.Style = value);
            }
        }

        /// <summary>
        /// 取り消し線を設定します。
        /// </summary>
        public bool Strikethrough
        {
            get
            {
                // The Strikethrough flag is resolved first, with DoubleStrikethrough used only to
                // force false. See ResolveDependentProperties for the per-level rule.
                return this.ResolveDependentProperties(
                    data => data.Strikethrough,
                    data => data.DoubleStrikethrough);
            }
            set
            {
                this.SetProperty(
                    data =>
                    {
                        // Setting true clears the partner only when it is explicitly true at this
                        // level, and sets it to null rather than false. Setting false leaves the
                        // partner unchanged.
                        data.Strikethrough = value;
                        if (value && data.DoubleStrikethrough == true)
                            data.DoubleStrikethrough = null;
                    });
            }
        }

        /// <summary>
        /// 二重取り消し線を設定します。
        /// </summary>
        public bool DoubleStrikethrough
        {
            get
            {
                return this.ResolveDependentProperties(
                    data => data.DoubleStrikethrough,
                    data => data.Strikethrough);
            }
            set
            {
                this.SetProperty(
                    data =>
                    {
                        data.DoubleStrikethrough = value;
                        // Mirrors the Strikethrough setter, so at most one of the pair is true at
                        // a given level after a true write.
                        if (value && data.Strikethrough == true)
                            data.Strikethrough = null;
                    });
            }
        }

        /// <summary>
        /// 上付き文字のフォーマットを設定します。
        /// </summary>
        public bool Superscript
        {
            get
            {
                return this.ResolveDependentProperties(
                    data => data.Superscript,
                    data => data.Subscript);
            }
            set
            {
                this.SetProperty(
                    data =>
                    {
                        data.Superscript = value;
                        // Same exclusivity pattern as the strikethrough pair, applied to
                        // Superscript and Subscript.
                        if (value && data.Subscript == true)
                            data.Subscript = null;
                    });
            }
        }

        /// <summary>
        /// 下付き文字のフォーマットを設定します。
        /// </summary>
        public bool Subscript
        {
            get
            {
                return this.ResolveDependentProperties(
                    data => data.Subscript,
                    data => data.Superscript);
            }
            set
            {
                this.SetProperty(
                    data =>
                    {
                        data.Subscript = value;
                        if (value && data.Superscript == true)
                            data.Superscript = null;
                    });
            }
        }

        /// <summary>
        /// すべて大文字で小さい文字種を設定します。
        /// </summary>
        public bool SmallCaps
        {
            get
            {
                return this.ResolveDependentProperties(
                    data => data.SmallCaps,
                    data => data.AllCaps);
            }
            set
            {
                this.SetProperty(
                    data =>
                    {
                        // Same exclusivity pattern, applied to SmallCaps and AllCaps.
                        data.SmallCaps = value;
                        if (value && data.AllCaps == true)
                            data.AllCaps = null;
                    });
            }
        }

        /// <summary>
        /// すべて大文字の文字種を設定します。
        /// </summary>
        public bool AllCaps
        {
            get
            {
                return this.ResolveDependentProperties(
                    data => data.AllCaps,
                    data => data.SmallCaps);
            }
            set
            {
                this.SetProperty(
                    data =>
                    {
                        data.AllCaps = value;
                        if (value && data.SmallCaps == true)
                            data.SmallCaps = null;
                    });
            }
        }

        /// <summary>
        /// 非表示の書式を設定します。
        /// </summary>
        public bool Hidden
        {
            get
            {
                // A null result means no level sets Hidden, so it reads as false. Bold, Italic and
                // RightToLeft follow the same rule.
                return ResolveValue(data => data.Hidden) ?? false;
            }
            set
            {
                this.SetProperty(data => data.Hidden = value);
            }
        }

        /// <summary>
        /// 太字の書式を設定します。
        /// </summary>
        public bool Bold
        {
            get
            {
                return ResolveValue(data => data.Bold) ?? false;
            }
            set
            {
                this.SetProperty(data => data.Bold = value);
            }
        }

        /// <summary>
        /// 斜体のフォーマットを設定します。
        /// </summary>
        public bool Italic
        {
            get
            {
                return ResolveValue(data => data.Italic) ?? false;
            }
            set
            {
                this.SetProperty(data => data.Italic = value);
            }
        }

        /// <summary>
        /// 右から左への文章方向の書式を設定します。
        /// </summary>
        public bool RightToLeft
        {
            get
            {
                return ResolveValue(data => data.RightToLeft) ?? false;
            }
            set
            {
                this.SetProperty(data => data.RightToLeft = value);
            }
        }

        /// <summary>
        /// Read-only and private. It feeds FontRenderingOptions and ResolvedEquals only, and an
        /// unset value counts as false.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool ComplexScript
        {
            get
            {
                return ResolveValue(data => data.ComplexScript) ?? false;
            }
        }

        /// <summary>
        /// フォント サイズ (ポイント単位) を設定します。
        /// </summary>
        public double Size
        {
            get
            {
                // Example: if no level sets a size, the ?? operator yields FallbackSize, so Size
                // returns 10.
                return this.ResolveValue(data => data.Size) ?? FallbackSize;
            }
            set
            {
                this.SetProperty(data => data.Size = value);
            }
        }

        /// <summary>
        /// フォント ファミリ名を設定します。
        /// </summary>
        public string FontName
        {
            // Both directions delegate to the lazily created Fonts object.
            get
            {
                return this.Fonts.FontName;
            }
            [param: AllowNull]
            set
            {
                this.Fonts.FontName = value;
            }
        }

        internal Fonts Fonts
        {
            get
            {
                if (this.fonts == null)
                    this.fonts = new Fonts(this);
                return this.fonts;
            }
        }

        /// <summary>
        /// アンダーラインの書式の種類または状態を指定します。
        /// </summary>
        public UnderlineType UnderlineStyle
        {
            get
            {
                // GetValueOrDefault yields the enum's zero value when no level sets an underline
                // style.
                return this.ResolveValue(data => data.UnderlineStyle).GetValueOrDefault();
            }
            set
            {
                this.SetProperty(data => data.UnderlineStyle = value);
            }
        }

        /// <summary>
        /// フォントの色を指定します。
        /// </summary>
        public Color FontColor
        {
            get
            {
                // An unset color is treated as Color.Auto. Either way, the final color comes from
                // AutoForegroundColor, based on the background.
                Color color = this.ResolveValue(data => data.FontColor) ?? Color.Auto;
                if (!color.IsAuto)
                    return color;
                return this.AutoForegroundColor;
            }
            set
            {
                this.SetProperty(data => data.FontColor = value);
            }
        }

        /// <summary>
        /// ハイライト(マーカー用)の色を設定します。
        /// </summary>
        public Color HighlightColor
        {
            get
            {
                return this.ResolveValue(data => data.HighlightColor) ?? Color.Empty;
            }
            set
            {
                // Only colors in the fixed highlightColors set are accepted, and the check runs
                // before any modification. Color.Empty is in the set, and it is also what the
                // getter returns when nothing is set.
                if (!highlightColors.ContainsKey(value))
                    throw new InvalidOperationException(Messages.InvalidHighlightColor(value));
                this.SetProperty(data => data.HighlightColor = value);
            }
        }

        /// <summary>
        /// 設定された背景色を返します。
        /// </summary>
        public Color BackgroundColor
        {
            get
            {
                return this.ResolveValue(data => data.Shading?.Color) ?? Color.Empty;
            }
            set
            {
                // If shading exists, only its color is replaced via SetColor. Otherwise a new
                // ShadingData is created with null for its first two arguments and the given
                // color.
                this.SetProperty(data => data.Shading = data.Shading?.SetColor(value) ?? new ShadingData(null, null, value));
            }
        }

        /// <summary>
        /// ハイライト色を優先して背景色を返します。
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal Color ResolvedBackgroundColor
        {
            get
            {
                // Within each data level, a highlight color wins over the shading color. A level
                // with neither yields null, so resolution moves on.
                return this.ResolveValue(data => data.HighlightColor ?? data.Shading?.Color) ?? Color.Empty;
            }
        }

        /// <summary>
        /// アンダーラインの色を設定します。
        /// </summary>
        public Color UnderlineColor
        {
            get
            {
                // An unset underline color follows FontColor, which may itself be the automatic
                // black or white.
                return this.ResolveValue(data => data.UnderlineColor) ?? this.FontColor;
            }
            set
            {
                this.SetProperty(data => data.UnderlineColor = value);
            }
        }

        /// <summary>
        /// カーニングを設定します。
        /// </summary>
        public double Kerning
        {
            get
            {
                return this.ResolveValue(data => data.Kerning) ?? 0;
            }
            set
            {
                this.SetProperty(data => data.Kerning = value);
            }
        }

        /// <summary>
        /// 文字ピッチを設定します。
        /// </summary>
        public double Spacing
        {
            get
            {
                return this.ResolveValue(data => data.Spacing) ?? 0;
            }
            set
            {
                this.SetProperty(data => data.Spacing = value);
            }
        }

        /// <summary>
        /// 文字の位置を設定します。
        /// </summary>
        public double Position
        {
            get
            {
                return this.ResolveValue(data => data.Position) ?? 0;
            }
            set
            {
                this.SetProperty(data => data.Position = value);
            }
        }

        /// <summary>
        /// 文字の横倍率を設定します。
        /// </summary>
        public int Scaling
        {
            get
            {
                // An unset scaling resolves to 100. Kerning, Spacing and Position fall back to 0
                // in the same way.
                return this.ResolveValue(data => data.Scaling) ?? 100;
            }
            set
            {
                this.SetProperty(data => data.Scaling = value);
            }
        }

        /// <summary>
        /// 文字の境界線を設定します。
        /// </summary>
        public SingleBorder Border
        {
            get
            {
                // An unset border resolves to SingleBorder.None rather than null.
                return this.ResolveValue(data => data.Border) ?? SingleBorder.None;
            }
            set
            {
                this.SetProperty(data => data.Border = value);
            }
        }

        /// <summary>
        /// ドキュメント中の書式設定テキスト範囲のテキスト言語を設定または返します。
        /// </summary>
        public CultureInfo Language
        {
            get
            {
                // An unset language resolves to CultureInfo.InvariantCulture, so ResolvedEquals
                // can call Equals on it without a null check.
                return this.ResolveValue(data => data.Language) ?? CultureInfo.InvariantCulture;
            }
            set
            {
                this.SetProperty(data => data.Language = value);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Color AutoForegroundColor
        {
            get
            {
                // Black is returned unless the provider is an Element. For an Element, the
                // luminance of its resolved background is compared by Color.Contrast against 0 and
                // against 1. White is chosen when the contrast against 1 is the larger of the two.
                if (this.provider is Element element)
                {
                    double luminance = element.ResolvedBackgroundColor.Luminanace;
                    if (Color.Contrast(luminance, 0) < Color.Contrast(luminance, 1))
                        return Color.White;
                    return Color.Black;
                }
                return Color.Black;
            }
        }

        internal Revision ParagraphRevision
        {
            get
            {
                // Unlike FormatRevision, this value is resolved through ResolveValue rather than
                // read from this format's own Data.
                return this.ResolveValue(data => data.ParagraphRevision);
            }
            set
            {
                this.SetProperty(data => data.ParagraphRevision = value);
            }
        }

        internal CharacterFormatRevision FormatRevision
        {
            get
            {
                // Read directly from this format's own data, with no resolution step.
                return this.Data.FormatRevision;
            }
            set
            {
                this.SetProperty(data => data.FormatRevision = value);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal Rendering.CharCategoryOptions FontRenderingOptions
        {
            get
            {
                // Flags are OR-ed independently. Example: an EastAsia hint together with
                // RightToLeft gives HintEastAsia | RightToLeft, without ComplexScript.
                Rendering.CharCategoryOptions category = Rendering.CharCategoryOptions.None;
                if (this.Fonts.Hint == FontHint.EastAsia)
                    category |= Rendering.CharCategoryOptions.HintEastAsia;
                if (this.ComplexScript)
                    category |= Rendering.CharCategoryOptions.ComplexScript;
                if (this.RightToLeft)
                    category |= Rendering.CharCategoryOptions.RightToLeft;

                return category;
            }
        }

        private void SetProperty(Action<CharacterFormatData> action)
        {
            // Every public setter in this class funnels through here, so they all modify the data
            // in the same way. The font setter at the end calls ExecuteModify directly.
            RalsaLin.Document.Utilities.Flyweight.FlyweightUtilities.ExecuteModify(this.provider, action);
        }

        /// <summary>
        /// 文字書式をクリアします。
        /// </summary>
        public override void ClearFormatting()
        {
            // A standalone data provider is swapped for a fresh CharacterFormatData, so formats
            // that shared the old one stop comparing equal with ==. For any other provider, its
            // Item is set to null instead.
            if (this.provider is CharacterFormatData)
                this.provider = new CharacterFormatData();
            else
                this.provider.Item = null;
        }

        /// <summary>
        /// 現在のインスタンスを別のオブジェクトと比較し、等しいかどうかを調べます。
        /// </summary>
        public override bool Equals(object obj)
        {
            // Uses ==, which compares provider identity. Two formats with equal values but
            // different providers are therefore unequal; ResolvedEquals compares their values
            // instead.
            return this == obj as CharacterFormat;
        }

        internal bool ResolvedEquals(CharacterFormat item)
        {
            // Most checks compare resolved property values. Border and Fonts are compared as raw
            // Data values at this level only, so an inherited border or font set can differ even
            // when the rendered result matches.
            if (item == null)
                return false;
            if (this.AllCaps != item.AllCaps)
                return false;
            if (this.AutoForegroundColor != item.AutoForegroundColor)
                return false;
            if (this.Bold != item.Bold)
                return false;
            if (this.Data.Border != item.Data.Border)
                return false;
            if (this.ComplexScript != item.ComplexScript)
                return false;
            if (this.DoubleStrikethrough != item.DoubleStrikethrough)
                return false;
            if (this.FontColor != item.FontColor)
                return false;
            if (this.FontName != item.FontName)
                return false;
            if (this.FontRenderingOptions != item.FontRenderingOptions)
                return false;
            if (this.Data.Fonts != item.Data.Fonts)
                return false;
            if (this.HighlightColor != item.HighlightColor)
                return false;
            if (this.Italic != item.Italic)
                return false;
            if (this.Kerning != item.Kerning)
                return false;
            if (!this.Language.Equals(item.Language))
                return false;
            if (this.Position != item.Position)
                return false;
            if (this.ResolvedBackgroundColor != item.ResolvedBackgroundColor)
                return false;
            if (this.RightToLeft != item.RightToLeft)
                return false;
            if (this.Scaling != item.Scaling)
                return false;
            if (this.Size != item.Size)
                return false;
            if (this.SmallCaps != item.SmallCaps)
                return false;
            if (this.Spacing != item.Spacing)
                return false;
            if (this.Strikethrough != item.Strikethrough)
                return false;
            if (this.Subscript != item.Subscript)
                return false;
            if (this.Superscript != item.Superscript)
                return false;
            if (this.UnderlineColor != item.UnderlineColor)
                return false;
            return (this.UnderlineStyle == item.UnderlineStyle);
        }

        /// <summary>
        /// このインスタンスのハッシュ値を返します。
        /// </summary>
        public override int GetHashCode()
        {
            // Consistent with ==: formats sharing a provider always share a hash code.
            return this.provider.GetHashCode();
        }

        /// <summary>
        /// 指定されたインスタンスが等価かどうか調べます。
        /// </summary>
        public static bool operator ==(CharacterFormat first, CharacterFormat second)
        {
            // 等しいかどうか調べる
            if ((object)first == (object)second)
                return true;
            // どちらかが null であれば false
            if (((object)first == null) || ((object)second == null))
                return false;
            // Formats are equal only when they share the same provider instance. Matching values
            // alone are not enough.
            return (object)first.provider == (object)second.provider;
        }

        /// <summary>
        /// 指定されたインスタンスが等価でないか調べます。
        /// </summary>
        public static bool operator !=(CharacterFormat first, CharacterFormat second)
        {
            return !(first == second);
        }

        /// <summary>
        /// この文字書式の新しいコピーを作成します。
        /// </summary>
        public CharacterFormat Clone()
        {
            return this.Clone(false);
        }

        /// <summary>
        /// この文字書式の新しいコピーを作成します。
        /// </summary>
        public CharacterFormat Clone(bool resolveValues)
        {
            // The flag and this format are passed on to the data's Clone. The copy's Document is
            // cleared, and it is wrapped directly, so the result is a standalone format that takes
            // the first branch of ClearFormatting.
            CharacterFormatData data = this.Data.Clone(resolveValues, this);
            data.Document = null;
            return new CharacterFormat(data);
        }

        private T ResolveValue<T>(Func<CharacterFormatData, T> resolverFunc)
        {
            // Passes the provider to the base resolver, with an identity mapping for the document
            // argument.
            return ResolveValue(this.provider, resolverFunc, doc => doc);
        }

        private bool ResolveDependentProperties(Func<CharacterFormatData, bool?> masterResolverFunc, Func<CharacterFormatData, bool?> slaveResolverFunc)
        {
            return this.ResolveValue(
                 data =>
                 {
                     // At each level, a non-null master value wins. Otherwise a true slave forces
                     // false, and anything else yields null so resolution continues. Example: a
                     // level with DoubleStrikethrough true and Strikethrough unset makes
                     // Strikethrough false, even if an outer level sets it true. If nothing
                     // resolves, the result is false.
                     bool? masterValue = masterResolverFunc(data);
                     if (masterValue != null)
                         return masterValue;

                     bool? slaveValue = slaveResolverFunc(data);
                     if (slaveValue == true)
                         return false;
                     return null;
                 }) ?? false;
        }

        /// <summary>
        /// Used only as a set of allowed highlight colors, so the values are all null and only the
        /// keys matter.
        /// </summary>
        private static readonly IDictionary<Color, object> highlightColors = new Dictionary<Color, object>{{Color.Black, null}, {Color.Blue, null}, {Color.Cyan, null}, {Color.DarkBlue, null},
            {Color.DarkCyan, null}, {Color.DarkGray, null}, {Color.DarkGreen, null}, {Color.DarkMagenta, null}, {Color.DarkRed, null}, {Color.DarkYellow, null}, {Color.Green, null},
            {Color.LightGray, null}, {Color.Magenta, null}, {Color.Empty, null}, {Color.Red, null}, {Color.White, null}, {Color.Yellow, null}};

        /// <summary>
        /// Applies the same membership test that the HighlightColor setter enforces.
        /// </summary>
        internal static bool IsHighlightColorSupported(Color color)
        {
            return highlightColors.ContainsKey(color);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        object IFontsDataProvider.Provider
        {
            // Exposes the raw provider reference, not the resolved data.
            get { return this.provider; }
        }

        FontHint IFontsDataProvider.ResolveHint()
        {
            // GetValueOrDefault yields the enum's zero value when no level has fonts or a hint.
            return this.ResolveValue(data => data.Fonts?.Hint).GetValueOrDefault();
        }

        string IFontsDataProvider.Resolve(Func<FontsData, string> fontNameGetter)
        {
            // FontsData.Empty is substituted at levels without fonts, so the getter never receives
            // null. A null result from it lets resolution move on to the next level.
            return this.ResolveValue(data => fontNameGetter(data.Fonts ?? FontsData.Empty));
        }

        void IFontsDataProvider.Set(Func<FontsData, FontsData> fontsDataSetter)
        {
            // The setter receives the current fonts, or FontsData.Empty if none exist, and its
            // result replaces Fonts on the data.
            FlyweightUtilities.ExecuteModify(this.provider, data => data.Fonts = fontsDataSetter(data.Fonts ?? FontsData.Empty));
        }
    }
}
