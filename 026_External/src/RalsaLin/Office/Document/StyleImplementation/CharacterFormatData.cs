/*
 * Holds a character run's formatting where each setting may be left unset: reference and nullable
 * fields use null for "not specified", and the ten yes/no settings share one integer, values, with
 * two bits per setting. Equals compares every field plus that integer, and GetHashCode multiplies
 * the hash codes of the set fields, so instances with the same settings compare equal and hash
 * alike. EqualsData, StructurallyEquals and PartiallyEquals each pass through Equals first and
 * then check fields again. FactoryCore and Empty tie the type to the flyweight base class, and
 * Clone makes a shallow copy.
 */
namespace RalsaLin.Office.Document.StyleImplementation {
    using System;
    using System.Diagnostics;
    using System.Globalization;
    using RalsaLin.Office.Document.Utilities.XmlSerialization;
    using RalsaLin.Office.Document.XmlSerialization;
    using RalsaLin.Office.Document.Utilities;
    using RalsaLin.Office.Document.Utilities.Flyweight;

    using PresentationAlias = System.Windows.Media;

    /// <summary>
    /// 文字書式に関する情報を保持します。
    /// </summary>
    /// <remarks>
    /// <note type="inheritinfo">
    /// このクラスは継承することができません。
    /// </note>
    /// </remarks>
    internal sealed partial class CharacterFormatData : FormatData<CharacterFormatData> {
        /// <summary>
        /// A single shared instance, created once when the type is initialized by
        /// FlyweightUtilities.CreateEmpty; being static readonly, this reference is never replaced.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly CharacterFormatData Empty = FlyweightUtilities.CreateEmpty<CharacterFormatData>();

        /// <summary>
        /// Packed tri-state flags for the ten bool? properties. For a property mask m, bit m*2 says
        /// whether the value is set and bit m holds the value itself, so 0 means every flag is
        /// unset. The bit pairs of different masks must not overlap, or writing one property would
        /// change another.
        /// </summary>
        private int values = 0;
        private CharacterStyle style = null;
        /// <summary>
        /// Each nullable field uses null for "not specified". Equals treats null and any set value
        /// as different, so a run with Size null does not equal one with Size 11.
        /// </summary>
        private double? size = null;
        private FontsData? fonts = null;
        private UnderlineType? underlineStyle = null;
        private Color? fontColor = null;
        private Color? highlightColor = null;
        private Color? underlineColor = null;
        private double? kerning = null;
        private double? spacing = null;
        private double? position = null;
        private int? scaling = null;
        private SingleBorder? border = null;
        private CultureInfo language = null;
        private ShadingData? shading = null;

        /// <summary>
        /// 文字書式スタイルを取得します。
        /// </summary>
        /// <value>
        /// <see cref="CharacterStyle" /> の基になる値。既定値は <see langword="null" />
        /// </value>
        public CharacterStyle Style {
            get { return style; }
            set {
                style = value;
            }
        }
        /// <summary>
        /// <see cref="FormatData&lt;T&gt;.Style"/> を取得または設定します。
        /// </summary>
        /// <exception cref="System.ArgumentException"><paramref name="value"/> が派生クラスの場合</exception>
        protected override Style StyleCore {
            get { return style; }
            set {
                // The is-test is also false for null, so assigning null through StyleCore throws,
                // while the public Style setter accepts null.
                if (!(value is CharacterStyle))
                    throw new ArgumentException(MSWordMessages.ValueInCharacterFormatMustBeOfTypeCharacterStyle);
                // Stores through the Style setter, so both paths write the same style field.
                Style = (CharacterStyle)value;
            }
        }

        /// <summary>
        /// 文字のサイズを取得または設定します。
        /// </summary>
        /// <value>
        /// サイズ。既定値は <see langword="null" />
        /// </value>
        public double? Size {
            get { return size; }
            set { size = value; }
        }

        /// <summary>
        /// 文字の書体を取得または設定します。
        /// </summary>
        /// <value>
        /// 書体。既定値は <see langword="null" />
        /// </value>
        public FontsData? Fonts {
            get { return fonts; }
            set { fonts = value; }
        }

		/// <summary>
		/// 文字の下線の種類を取得または設定します。
		/// </summary>
		/// <value>
		/// <see cref="UnderlineType" /> の基になる値。既定値は <see langword="null" />
		/// </value>
		public UnderlineType? UnderlineStyle {
            get { return underlineStyle; }
            set { underlineStyle = value; }
        }

        /// <summary>
        /// 文字の色を取得または設定します。
        /// </summary>
        /// <value>
        /// 文字の色。既定値は <see langword="null" />
        /// </value>
        public Color? FontColor {
            get { return fontColor; }
            set { fontColor = value; }
        }

        /// <summary>
        /// 文字にかかっているマーカーの色を取得または設定します。
        /// </summary>
        /// <value>
        /// マーカーの色文字にかかっている。既定値は <see langword="null" />
        /// </value>
        public Color? HighlightColor {
            get { return highlightColor; }
            set { highlightColor = value; }
        }

        /// <summary>
        /// 文字の下線の色を取得または設定します。
        /// </summary>
        /// <value>
        /// <see cref="Color" />、<paramref name="value"/> に <see langword="null" /> 参照。既定値は <see langword="null" />
        /// </value>
        public Color? UnderlineColor {
            get { return underlineColor; }
            set { underlineColor = value; }
        }

        /// <summary>
        /// カーニングの最小サイズを取得または設定します。
        /// </summary>
        /// <value>
        /// カーニングの最小サイズ。既定値は <see langword="null" />
        /// </value>
        public double? Kerning {
            get { return kerning; }
            set {
                kerning = value;
            }
        }

        /// <summary>
        /// 文字間隔を取得または設定します。
        /// </summary>
        /// <value>
        /// 文字間隔。既定値は <see langword="null" />
        /// </value>
        public double? Spacing {
            get { return spacing; }
            set { spacing = value; }
        }

        /// <summary>
        /// 文字の位置を取得または設定します。
        /// </summary>
        /// <value>
        /// 文字の位置。既定値は <see langword="null" />
        /// </value>
        public double? Position {
            get { return position; }
            set { position = value; }
        }

        /// <summary>
        /// 文字幅の拡大縮小率を取得または設定します。
        /// </summary>
        /// <value>
        /// 文字幅の拡大縮小率。既定値は <see langword="null" />
        /// </value>
        public int? Scaling {
            get { return scaling; }
            set { scaling = value; }
        }

        /// <summary>
        /// 文字の取り消し線を取得または設定します。
        /// </summary>
        /// <value>
        /// 文字に取り消し線がある場合は <b>true</b>、それ以外の場合は <b>false</b>。既定値は <see langword="null" />
        /// </value>
        public bool? Strikethrough {
            // Reads this mask's bit pair from values; GetValue describes how null, true and false
            // are encoded.
            get { return GetValue(Mask_Strikethrough); }
            set { SetValue(value, Mask_Strikethrough); }
        }

        /// <summary>
        /// 文字の二重取り消し線を取得または設定します。
        /// </summary>
        /// <value>
        /// 文字に二重取り消し線がある場合は <b>true</b>、それ以外の場合は <b>false</b>。既定値は <see langword="null" />
        /// </value>
        public bool? DoubleStrikethrough {
            get { return GetValue(Mask_DoubleStrikethrough); }
            set { SetValue(value, Mask_DoubleStrikethrough); }
        }

        /// <summary>
        /// 文字を上付きにするかどうかを取得または設定します。
        /// </summary>
        /// <value>
        /// 文字を上付きにする場合は <b>true</b>、それ以外の場合は <b>false</b>。既定値は <see langword="null" />
        /// </value>
        public bool? Superscript {
            // Superscript and Subscript use separate masks, so setting one leaves the other
            // unchanged and both can be true at the same time.
            get { return GetValue(Mask_Superscript); }
            set { SetValue(value, Mask_Superscript); }
        }

        /// <summary>
        /// 文字を下付きにするかどうかを取得または設定します。
        /// </summary>
        /// <value>
        /// 文字を下付きにする場合は <b>true</b>、それ以外の場合は <b>false</b>。既定値は <see langword="null" />
        /// </value>
        public bool? Subscript {
            get { return GetValue(Mask_Subscript); }
            set { SetValue(value, Mask_Subscript); }
        }

        /// <summary>
        /// 文字をスモールキャップにするかどうかを取得または設定します。
        /// </summary>
        /// <value>
        /// 文字をスモールキャップにする場合は <b>true</b>、それ以外の場合は <b>false</b>。既定値は <see langword="null" />
        /// </value>
        public bool? SmallCaps {
            get { return GetValue(Mask_SmallCaps); }
            set { SetValue(value, Mask_SmallCaps); }
        }

        /// <summary>
        /// 文字を全てキャップにするかどうかを取得または設定します。
        /// </summary>
        /// <value>
        /// 文字を全てキャップにする場合は <b>true</b>、それ以外の場合は <b>false</b>。既定値は <see langword="null" />
        /// </value>
        public bool? AllCaps {
            get { return GetValue(Mask_AllCaps); }
            set { SetValue(value, Mask_AllCaps); }
        }

        /// <summary>
        /// 文字を非表示にするかどうかを取得または設定します。
        /// </summary>
        /// <value>
        /// 文字を非表示にする場合は <b>true</b>、それ以外の場合は <b>false</b>。既定値は <see langword="null" />
        /// </value>
        public bool? Hidden {
            get { return GetValue(Mask_Hidden); }
            set { SetValue(value, Mask_Hidden); }
        }

        /// <summary>
        /// 文字が太字かどうかを取得または設定します。
        /// </summary>
        /// <value>
        /// 文字が太字の場合は <b>true</b>、そうでない場合は <b>false</b>。既定値は <see langword="null" />
        /// </value>
        public bool? Bold {
            get { return GetValue(Mask_Bold); }
            set { SetValue(value, Mask_Bold); }
        }

        /// <summary>
        /// 文字が斜体かどうかを取得または設定します。
        /// </summary>
        /// <value>
        /// 文字が斜体の場合は <b>true</b>、そうでない場合は <b>false</b>。既定値は <see langword="null" />
        /// </value>
        public bool? Italic {
            get { return GetValue(Mask_Italic); }
            set { SetValue(value, Mask_Italic); }
        }

        /// <summary>
        /// テキストの書式が左から右への配置または右から左への配置かどうかを取得または設定します。
        /// </summary>
        /// <value>
        /// 右から左の場合は <b>true</b>、そうでない場合は <b>false</b>。既定値は <see langword="null" />
        /// </value>
        public bool? RightToLeft {
            get { return GetValue(Mask_RightToLeft); }
            set { SetValue(value, Mask_RightToLeft); }
        }

        /// <summary>
        /// 文字の枠線を取得または設定します。
        /// </summary>
        /// <value>
        /// 枠線。既定値は <see langword="null" />
        /// </value>
        public SingleBorder? Border {
            get { return border; }
            set { border = value; }
        }

        /// <summary>
        /// 言語を取得または設定します。
        /// </summary>
        /// <value>
        /// 言語。<see cref="System.Globalization.CultureInfo.InvariantCulture"/>、既定値は <see langword="null" />
        /// </value>
        public CultureInfo Language {
            // Compared with Object.Equals in Equals and hashed in GetHashCode, so two distinct
            // CultureInfo objects count as the same language when CultureInfo's own Equals says
            // so.
            get { return language; }
            set { language = value; }
        }

        /// <summary>
        /// 文字列の背景色・前景色・網点模様・色・配色バランスを取得または設定します。
        /// </summary>
        /// <value>
        /// <see cref="ShadingData" />。
        /// 既定値は <see langword="null" />
        /// </value>
        public ShadingData? Shading {
            get { return shading; }
            set { shading = value; }
        }

        /// <summary>
        /// <see cref="FlyweightFactory{T}"/> を取得します。
        /// </summary>
        protected override FlyweightFactory<CharacterFormatData> FactoryCore {
            // Returns Factory so that the base FormatData works with the factory for
            // CharacterFormatData.
            get { return Factory; }
        }
        /// <summary>
        /// Checks the "set" bit at index*2 first and only then reads the value bit. Example with
        /// mask 4: values 8 gives false, values 12 gives true, and values 0 gives null.
        /// </summary>
        private bool? GetValue(int index) {
            if ((values & (index * 2)) != 0) {
                return ((values & index) != 0);
            }
            else {
                return null;
            }
        }


        private void SetValue(bool? value, int index) {
            switch (value) {
                case null:
                    // Null clears both the value bit and the "set" bit, so the property reads back
                    // as null. Example with mask 1 starting from 3: the result is 0.
                    values = (values & (~index)) & (~(index * 2));
                    break;
                default:
                    // True sets both bits; false clears the value bit but sets the "set" bit.
                    // Example with mask 1 starting from 0: true gives 3 and false gives 2.
                    if (value.Value)
                        values = (values | index) | (index * 2);
                    else
                        values = (values & (~index)) | (index * 2);
                    break;
            }
        }
        /// <summary>
        /// <see cref="CharacterFormatData"/> を比較します。
        /// </summary>
        public override bool Equals(CharacterFormatData item)
        {
            // The type test also rejects null, so a null argument returns false instead of
            // throwing.
            if (item is CharacterFormatData)
            {
                // Returns at once when this == item holds, skipping the field-by-field checks.
                if (this == item) return true;
                // Fonts, Border, Language and Shading are read through their properties, which
                // return the same fields that the other lines compare directly.
                if (!Object.Equals(this.Fonts, item.Fonts)) return false;
                if (!Object.Equals(size, item.size)) return false;
                if (!Object.Equals(kerning, item.kerning)) return false;
                if (!Object.Equals(spacing, item.spacing)) return false;
                if (!Object.Equals(position, item.position)) return false;
                if (!Object.Equals(scaling, item.scaling)) return false;
                if (!Object.Equals(this.Border, item.Border)) return false;
                if (!Object.Equals(this.Language, item.Language)) return false;
                if (!Object.Equals(this.underlineStyle, item.underlineStyle)) return false;
                if (!Object.Equals(this.fontColor, item.fontColor)) return false;
                if (!Object.Equals(this.highlightColor, item.highlightColor)) return false;
                if (!Object.Equals(this.underlineColor, item.underlineColor)) return false;
                if (!Object.Equals(this.Shading, item.Shading)) return false;
                if (!Object.Equals(style, item.style)) return false;
                // One integer comparison covers all ten tri-state flags, because values encodes
                // both whether each flag is set and its value.
                if (this.values != item.values) return false;
                return true;
            }
            else
            {
                return false;
            }
        }
        /// <summary>
        /// Runs StructurallyEquals first, which passes through PartiallyEquals and Equals, so this
        /// returns true only when Equals(item) is true and every field listed below also matches.
        /// </summary>
        internal bool EqualsData(CharacterFormatData item)
        {
            if (this.StructurallyEquals(item))
            {
                if (!Object.Equals(style, item.style)) return false;
                if (!Object.Equals(size, item.size)) return false;
                if (!Object.Equals(fonts, item.fonts)) return false;
                if (!Object.Equals(underlineStyle, item.underlineStyle)) return false;
                if (!Object.Equals(fontColor, item.fontColor)) return false;
                if (!Object.Equals(highlightColor, item.highlightColor)) return false;
                if (!Object.Equals(underlineColor, item.underlineColor)) return false;
                if (!Object.Equals(kerning, item.kerning)) return false;
                if (!Object.Equals(spacing, item.spacing)) return false;
                if (!Object.Equals(position, item.position)) return false;
                if (!Object.Equals(scaling, item.scaling)) return false;
                if (!Object.Equals(border, item.border)) return false;
                if (!Object.Equals(language, item.language)) return false;
                if (!Object.Equals(shading, item.shading)) return false;
                return true;
            }
            return false;
        }
        /// <summary>
        /// Depends on PartiallyEquals, so a false from Equals makes this false before any field
        /// here is compared.
        /// </summary>
        internal bool StructurallyEquals(CharacterFormatData item)
        {
            if (this.PartiallyEquals(item))
            {
                if (!Object.Equals(style, item.style)) return false;
                if (!Object.Equals(fonts, item.fonts)) return false;
                if (!Object.Equals(underlineStyle, item.underlineStyle)) return false;
                if (!Object.Equals(fontColor, item.fontColor)) return false;
                if (!Object.Equals(highlightColor, item.highlightColor)) return false;
                if (!Object.Equals(underlineColor, item.underlineColor)) return false;
                if (!Object.Equals(border, item.border)) return false;
                if (!Object.Equals(language, item.language)) return false;
                if (!Object.Equals(shading, item.shading)) return false;
                return true;
            }
            return false;
        }
        /// <summary>
        /// True only when Equals(item) is true and then either this == item holds or the two style
        /// references are equal.
        /// </summary>
        private bool PartiallyEquals(CharacterFormatData item)
        {
            if (this.Equals(item))
            {
                if (this == item) return true;
                if (object.Equals(style, item.style)) return true;
                else return false;
            }
            else
            {
                return false;
            }
        }
        /// <summary>
        /// 派生クラスでオーバーライドされた場合は、<see cref="CharacterFormatData"/> のハッシュ コード - アルゴリズムを計算します。
        /// </summary>
        public override int GetHashCode()
        {
            // A nonzero hashCode is returned unchanged; this method never assigns hashCode itself,
            // so the value computed below is recalculated on each call while hashCode stays 0.
            if (hashCode != 0) return hashCode;

            // Starting at 1 and multiplying only by fields that are set means unset fields leave
            // the product unchanged. Style is left out, which keeps equal instances hashing alike,
            // because Equals requires every field used here to match.
            int a = 1;
            if (size != null) a *= size.GetHashCode();
            if (kerning != null) a *= kerning.GetHashCode();
            if (spacing != null) a *= spacing.GetHashCode();
            if (position != null) a *= position.GetHashCode();
            if (scaling != null) a *= scaling.GetHashCode();
            if (Fonts != null) a *= Fonts.GetHashCode();
            if (Border != null) a *= Border.GetHashCode();
            if (Language != null) a *= Language.GetHashCode();
            if (underlineStyle != null) a *= underlineStyle.GetHashCode();
            if (fontColor != null) a *= fontColor.GetHashCode();
            if (highlightColor != null) a *= highlightColor.GetHashCode();
            if (underlineColor != null) a *= underlineColor.GetHashCode();
            if (Shading != null) a *= Shading.GetHashCode();
            // Multiplying by values makes the result 0 whenever no tri-state flag is set. For
            // example, Size 11 with all ten flags null gives values 0 and a hash of 0. Any field
            // whose own hash is 0 has the same effect.
            a *= values;

            return a;
        }

        /// <summary>
        /// MemberwiseClone copies every field, including those declared in base classes. Reference
        /// fields such as style and language therefore point to the same objects as in the source,
        /// while nullable struct fields and values are copied.
        /// </summary>
        public override CharacterFormatData Clone() => (CharacterFormatData)MemberwiseClone();
	}
}
