/*
 * Holds the character formatting of a text run as a set of nullable values, so an attribute that
 * was never given can be told apart from false, zero or a chosen style. Every property setter
 * hands its backing field by reference to CachingHelper.SetField. The underline fill and underline
 * stroke setters also clear their paired "follow text" flag, and each flag setter clears its
 * paired value, so after any of these setters each pair holds at most one of its two choices. The
 * four fill and line members go through the base class's freeze and clone hooks. Equals and
 * GetHashCode cover every field except Tag, and static delegates at the end expose chosen
 * properties as plain get and set functions.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Reflection;
using System.Windows.Media;
using RalsaLin.Caching;

namespace RalsaLin.DrawingML {
    /// <summary>
    /// Builds on the project's Freezable base and implements IEquatable, so two instances with the
    /// same settings compare equal by value rather than by reference.
    /// </summary>
    [Obfuscation]
    internal class TextFormatData: Freezable, IEquatable<TextFormatData> {
        /// <summary>
        /// A free slot for the caller's own object. It bypasses CachingHelper.SetField and is left
        /// out of Equals and GetHashCode, so two formats that differ only in Tag count as equal and
        /// share a hash.
        /// </summary>
        public object Tag { get; set; }

        #region 폰트
        /// <summary>
        /// Hiding the backing field from the debugger leaves only the property visible in watch
        /// windows. Every backing field below carries the same attribute for the same reason.
        /// </summary>
        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private TextFontData? latinFont;
        /// <summary>영문에 적용할 폰트를 구합니다.</summary>
        public TextFontData? LatinFont {
            // Getters read the field directly; only writes go through the helper.
            get { return latinFont; }
            // The field is passed by reference so the helper can write it. Whatever else SetField
            // does on a change therefore applies the same way to every property that uses it.
            set { CachingHelper.SetField( this, ref latinFont, value ); }
        }

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private TextFontData? eastAsianFont;
        /// <summary>동아시아 문자에 적용할 폰트를 구합니다.</summary>
        public TextFontData? EastAsianFont {
            get { return eastAsianFont; }
            set { CachingHelper.SetField( this, ref eastAsianFont, value ); }
        }

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private TextFontData? complexScriptFont;
        /// <summary>Complex script 문자에 적용할 폰트를 구합니다.</summary>
        public TextFontData? ComplexScriptFont {
            get { return complexScriptFont; }
            set { CachingHelper.SetField( this, ref complexScriptFont, value ); }
        }

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private TextFontData? symbolFont;
        /// <summary>기호에 적용할 폰트를 구합니다.</summary>
        public TextFontData? SymbolFont {
            get { return symbolFont; }
            set { CachingHelper.SetField( this, ref symbolFont, value ); }
        }

        /// <summary>
        /// Font typeface를 대표한다.
        /// </summary>
        public string Font {
            // Reads only the Latin slot. When LatinFont is null the result is null, and the east
            // Asian, complex script and symbol fonts are never consulted.
            get { return LatinFont?.Typeface; }
            // Assigning builds a new TextFontData from the typeface name alone and replaces the
            // whole Latin font, discarding the previous value rather than editing it. The write
            // goes through the LatinFont setter and therefore through SetField.
            set { LatinFont = new TextFontData( value ); }
        }
        #endregion // 폰트

        #region 서식
        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private bool? bold;
        /// <summary>굵게 표시할지를 구하거나 설정합니다.</summary>
        public bool? Bold {
            get { return bold; }
            set { CachingHelper.SetField( this, ref bold, value ); }
        }

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private bool? italic;
        /// <summary>기울임꼴로 표시할지를 구하거나 설정합니다.</summary>
        public bool? Italic {
            get { return italic; }
            set { CachingHelper.SetField( this, ref italic, value ); }
        }

        /// <summary>
        /// With the unit given in the summary, a stored 1800 stands for 18pt. Equals compares it
        /// exactly with lifted ==.
        /// </summary>
        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private long? size;
        /// <summary>글씨 크기를 구하거나 설정합니다. 0.01pt 단위로 지정합니다.</summary>
        public long? Size {
            get { return size; }
            set { CachingHelper.SetField( this, ref size, value ); }
        }

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private TextFormatUnderlineStyle? underline;
        /// <summary>
        /// 밑줄의 종류를 구하거나 설정합니다.
        /// </summary>
        public TextFormatUnderlineStyle? Underline {
            get { return underline; }
            set { CachingHelper.SetField( this, ref underline, value ); }
        }

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private TextFormatStrikethroughType? strikethrough;
        /// <summary>
        /// 취소선의 위치를 구합니다.
        /// </summary>
        public TextFormatStrikethroughType? Strikethrough {
            get { return strikethrough; }
            set { CachingHelper.SetField( this, ref strikethrough, value ); }
        }

        /// <summary>
        /// Unlike the other numeric settings this one is a double, so Equals compares it with
        /// RuntimeHelper.EqualsApprox rather than ==.
        /// </summary>
        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private double? baseline;
        /// <summary>
        /// 글씨 기준선을 baseline 대비 백분율로 품.
        /// 100,000이 곧 100%를 뜻함.
        /// </summary>
        public double? Baseline {
            get { return baseline; }
            set { CachingHelper.SetField( this, ref baseline, value ); }
        }

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private TextFormatCapsType? capitalization;
        /// <summary>글씨 대소문자 처리방식을 지정한다.</summary>
        public TextFormatCapsType? Capitalization {
            get { return capitalization; }
            set { CachingHelper.SetField( this, ref capitalization, value ); }
        }

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private bool? normalizeHeights;
        /// <summary>대소문자에 상관없이 모든 글꼴의 높이를 같은 높이로 출력할지를 구하거나 설정합니다.</summary>
        public bool? NormalizeHeights {
            get { return normalizeHeights; }
            set { CachingHelper.SetField( this, ref normalizeHeights, value ); }
        }

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private long? spacing;
        /// <summary>
        /// 해당 글꼴의 표준 자간(spacing)을 0.01pt 단위로 구하거나 설정합니다.
        /// -로 좁게, +로 넓게 지정합니다.
        /// </summary>
        public long? Spacing {
            get { return spacing; }
            set { CachingHelper.SetField( this, ref spacing, value ); }
        }

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private long? kerning;
        // kerning을 서로 가까워지는 방식으로 문자 조각들을 좀 더 친밀하게 만든다.
        // tracking은 모든 문자들의 간격을 통일성 있게 만들어 준다.
        /// <summary>
        /// 글꼴과 함께 수동으로 지정된 자간(spacing)을 0.01pt 단위로 구하거나 설정합니다.
        /// - 값으로 좁게, +로 넓게 지정합니다.
        /// </summary>
        public long? Kerning {
            get { return kerning; }
            set { CachingHelper.SetField( this, ref kerning, value ); }
        }

        /// <summary>
        /// Strings such as this one and Language compare by content in Equals. GetHashCode hashes
        /// null as 0.
        /// </summary>
        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private string alternativeLanguage;
        /// <summary>
        /// 대체할 언어 설정값을 구하거나 저장합니다.
        /// </summary>
        public string AlternativeLanguage {
            get { return alternativeLanguage; }
            set { CachingHelper.SetField( this, ref alternativeLanguage, value ); }
        }

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private bool? dirty;
        /// <summary>
        /// <para>'updated'라고도 함.</para>
        /// <para>파워포인트에서 이 설정을 false로 주고 저장하면 기본 값인 true로 저장됨.</para>
        /// </summary>
        public bool? Dirty {
            get { return dirty; }
            set { CachingHelper.SetField( this, ref dirty, value ); }
        }

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private bool? spellingError;
        /// <summary>맞춤법 검사 오류 이력</summary>
        public bool? SpellingError {
            get { return spellingError; }
            set { CachingHelper.SetField( this, ref spellingError, value ); }
        }

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private bool? kumimoji;
        /// <summary>
        /// 일본어 일부 문자를 가로쓰기 모드에서 표시할 때 세로쓰기로 정렬하는 kumimojiMode 사용 여부를 구하거나 설정합니다.
        /// </summary>
        public bool? Kumimoji {
            get { return kumimoji; }
            set { CachingHelper.SetField( this, ref kumimoji, value ); }
        }

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private string language;
        /// <summary>
        /// 해당 단락에 대한 언어 정보를 구하거나 설정합니다.
        /// </summary>
        public string Language {
            get { return language; }
            set { CachingHelper.SetField( this, ref language, value ); }
        }

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private bool? noProofing;
        /// <summary>
        /// 맞춤법 검사가 된 텍스트에 대해서 맞춤법 검사 오류 보고에서 제외할지를 구하거나 설정합니다.
        /// </summary>
        public bool? NoProofing {
            get { return noProofing; }
            set { CachingHelper.SetField( this, ref noProofing, value ); }
        }

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private bool? smartTagClean;
        /// <summary>
        /// 해당 Run에 대해 인식된 Smart Tag을 클리어 할지를 구하거나 설정합니다.
        /// 이 플래그를 설정하면 저장된 XML에 smartTagClean 속성이 true로 설정됩니다.
        /// </summary>
        public bool? SmartTagClean {
            get { return smartTagClean; }
            set { CachingHelper.SetField( this, ref smartTagClean, value ); }
        }

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private uint? smartTagId;
        /// <summary>
        /// 문서 시스템의 Smart Tag 항목에 대한 ID를 구합니다. 이 속성은 Smart Tag 데이터에 대한 조회 기능으로 사용됩니다.
        /// </summary>
        public uint? SmartTagId {
            get { return smartTagId; }
            set { CachingHelper.SetField( this, ref smartTagId, value ); }
        }

        /// <summary>
        /// Equals compares this member with the static object.Equals, which treats two nulls as
        /// equal and otherwise defers to the ColorData instance's own Equals.
        /// </summary>
        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private ColorData highlight;
        /// <summary>
        /// 일반 텍스트에 명시된 강조된 색상을 구하거나 설정합니다.
        /// 이 색상은 특별히 강조하기 위해 텍스트를 강조 표시합니다.
        /// </summary>
        public ColorData Highlight {
            get { return highlight; }
            set { CachingHelper.SetField( this, ref highlight, value ); }
        }

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private bool? rightToLeft;
        /// <summary>
        /// 해당 단락에 대한 CJK RTL(오른쪽에서 왼쪽으로) 단락 속성을 구하거나 설정합니다.
        /// 이 속성을 설정하면 단락에 속한 언어에 따라 실제로 텍스트가 RTL에 정렬됩니다.
        /// <para>즉, 문장 전체가 LTR이냐 RTL이냐를 결정하는 것이고, 사용자가 하는 역할로는 Indent/Paragraph 앞쪽으로 탭을 누르냐 뒤쪽으로 누르냐다.</para>
        /// </summary>
        public bool? RightToLeft {
            get { return rightToLeft; }
            set { CachingHelper.SetField( this, ref rightToLeft, value ); }
        }

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private FillFormatData fill;
        /// <summary>
        /// The fill of the text itself. It is one of the four members handled by
        /// FreezeMutableFields and CloneMutableFields, and Equals compares it with
        /// RuntimeHelper.StructuralEquals instead of ==.
        /// </summary>
        public FillFormatData Fill {
            get { return fill; }
            set { CachingHelper.SetField( this, ref fill, value ); }
        }

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private FillFormatData underlineFill;
        /// <summary>
        /// 글씨 밑줄용 채우기 색 등을 구함.
        /// <para>설정하면 <see cref="UnderlineFillFollowText"/>는 null로 초기화됨.</para>
        /// </summary>
        public FillFormatData UnderlineFill {
            get { return underlineFill; }
            set {
                // The stored value goes through SetField like every other property.
                CachingHelper.SetField( this, ref underlineFill, value );
                // This writes the flag field directly instead of calling its property, so the
                // UnderlineFillFollowText setter does not run and cannot clear the fill that was
                // just stored. Assigning null here still clears the flag.
                this.underlineFillFollowText = null;
            }
        }


        /// <summary>
        /// Resolves the fill used for the underline. The fillResolver is invoked only when the
        /// follow flag is exactly true, so the caller's fill is computed only when it is needed.
        /// When the flag is false or null, the stored underlineFill is returned, and it may itself
        /// be null. Example: after UnderlineFillFollowText = true the stored fill is null and the
        /// resolver's result wins. After UnderlineFill = f the flag is null, so f is returned and
        /// the resolver is never called.
        /// </summary>
        public FillFormatData GetUnderlineFill( Func<FillFormatData> fillResolver ) {
            // Comparing a bool? with true yields false for null, so an unset flag takes the else
            // branch.
            if ( this.underlineFillFollowText == true ) {
                return fillResolver();
            } else {
                return this.underlineFill;
            }
        }

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private LineFormatData outline;
        /// <summary>
        /// The outline of the text itself. It is handled by the freeze and clone hooks and compared
        /// structurally, like Fill.
        /// </summary>
        public LineFormatData Outline {
            get { return outline; }
            set { CachingHelper.SetField( this, ref outline, value ); }
        }

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private LineFormatData underlineStroke;
        public LineFormatData UnderlineStroke {
            get { return underlineStroke; }
            set {
                // The stored stroke goes through SetField.
                CachingHelper.SetField( this, ref underlineStroke, value );
                // This writes the flag field directly, as UnderlineFill does, so the flag's own
                // setter does not run and cannot wipe the stroke just assigned.
                this.underlineStrokeFollowText = null;
            }
        }

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private bool? underlineFillFollowText;
        /// <summary>
        /// 글씨 밑줄 선용 채우기 색이 <see cref="UnderlineFill"/>이 아니라 본문 텍스트의 <see cref="Fill"/>을 사용할지를 구함.
        /// </summary>
        public bool? UnderlineFillFollowText {
            get { return underlineFillFollowText; }
            set {
                // The flag itself is stored through SetField.
                CachingHelper.SetField( this, ref underlineFillFollowText, value );
                // Any assignment discards the stored underline fill, including false and null.
                // Turning following off later therefore leaves no underline fill until
                // UnderlineFill is assigned again. Example: set UnderlineFill = f, then
                // UnderlineFillFollowText = false, and GetUnderlineFill returns null.
                this.underlineFill = null;
            }
        }

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private bool? underlineStrokeFollowText;
        /// <summary>
        /// 글씨 밑줄 선용 채우기 색이 <see cref="UnderlineStroke"/>이 아니라 본문 텍스트의 <see cref="Outline"/>을 사용할지를 구함.
        /// </summary>
        public bool? UnderlineStrokeFollowText {
            get { return underlineStrokeFollowText; }
            set {
                // The flag is stored through SetField.
                CachingHelper.SetField( this, ref underlineStrokeFollowText, value );
                // This mirrors UnderlineFillFollowText: every assignment, false included, drops
                // the stored underline stroke by writing the field directly.
                this.underlineStroke = null;
            }
        }
        #endregion // 서식

        /// <summary>
        /// Passes exactly these four FillFormatData and LineFormatData members to
        /// FreezeMutableField by reference, together with the caller's context, so the helper can
        /// replace each field. Highlight and the font values are not passed here.
        /// </summary>
        protected override void FreezeMutableFields( object context ) {
            FreezeMutableField( ref fill, context );
            FreezeMutableField( ref outline, context );
            FreezeMutableField( ref underlineFill, context );
            FreezeMutableField( ref underlineStroke, context );
        }


        /// <summary>
        /// Passes the same four members to CloneMutableField. A new member of either type added to
        /// this class has to be added to both hooks, and to Equals and GetHashCode, to be treated
        /// the same way.
        /// </summary>
        protected override void CloneMutableFields() {
            CloneMutableField( ref fill );
            CloneMutableField( ref outline );
            CloneMutableField( ref underlineFill );
            CloneMutableField( ref underlineStroke );
        }

        /// <summary>
        /// The object overload casts with as, so an argument of any other type becomes null and the
        /// typed overload returns false.
        /// </summary>
        public override bool Equals( object other ) => this.Equals( other as TextFormatData );
        public bool Equals( TextFormatData other ) {
            // The same reference returns true before any field is compared. A null other gives
            // false.
            if ( ReferenceEquals( this, other ) ) return true;
            if ( other == null ) return false;

            // Fonts and nullable value fields use lifted ==, which is true when both sides are
            // null and false when only one side is. Highlight goes through the static
            // object.Equals, and the four fill and line members use
            // RuntimeHelper.StructuralEquals. The && chain stops at the first mismatch, so the
            // order of terms affects only cost.
            return this.latinFont == other.latinFont
                && this.eastAsianFont == other.eastAsianFont
                && this.complexScriptFont == other.complexScriptFont
                && this.symbolFont == other.symbolFont

                && this.bold == other.bold
                && this.italic == other.italic
                && this.size == other.size
                && this.underline == other.underline
                && this.strikethrough == other.strikethrough
                && RuntimeHelper.EqualsApprox( this.baseline, other.baseline )
                && this.capitalization == other.capitalization
                && this.normalizeHeights == other.normalizeHeights

                && this.spacing == other.spacing
                && this.kerning == other.kerning
                && this.alternativeLanguage == other.alternativeLanguage
                && this.dirty == other.dirty
                && this.spellingError == other.spellingError
                && this.kumimoji == other.kumimoji
                && this.language == other.language
                && this.noProofing == other.noProofing
                && this.smartTagClean == other.smartTagClean
                && this.smartTagId == other.smartTagId
                && this.rightToLeft == other.rightToLeft
                && Equals( this.highlight, other.highlight )
                && this.underlineFillFollowText == other.underlineFillFollowText
                && this.underlineStrokeFollowText == other.underlineStrokeFollowText

                && RuntimeHelper.StructuralEquals( this.fill, other.fill )
                && RuntimeHelper.StructuralEquals( this.outline, other.outline )
                && RuntimeHelper.StructuralEquals( this.underlineFill, other.underlineFill )
                && RuntimeHelper.StructuralEquals( this.underlineStroke, other.underlineStroke )
                ;
        }

        /// <summary>
        /// Feeds one hash per field into HashCodes, in the same order Equals uses, and returns the
        /// result as the hash. A nullable value with no value hashes to 0 under Nullable
        /// GetHashCode, and the reference members use ?. with ?? 0 to give 0 for null. Tag is left
        /// out, as in Equals.
        /// </summary>
        public override int GetHashCode() {
            return new HashCodes {
                this.latinFont.GetHashCode(),
                this.eastAsianFont.GetHashCode(),
                this.complexScriptFont.GetHashCode(),
                this.symbolFont.GetHashCode(),

                this.bold.GetHashCode(),
                this.italic.GetHashCode(),
                this.size.GetHashCode(),
                this.underline.GetHashCode(),
                this.strikethrough.GetHashCode(),
                this.baseline.GetHashCode(),
                this.capitalization.GetHashCode(),
                this.normalizeHeights.GetHashCode(),

                this.spacing.GetHashCode(),
                this.kerning.GetHashCode(),
                this.alternativeLanguage?.GetHashCode() ?? 0,
                this.dirty.GetHashCode(),
                this.spellingError.GetHashCode(),
                this.kumimoji.GetHashCode(),
                this.language?.GetHashCode() ?? 0,
                this.noProofing.GetHashCode(),
                this.smartTagClean.GetHashCode(),
                this.smartTagId.GetHashCode(),
                this.rightToLeft.GetHashCode(),
                this.highlight?.GetHashCode() ?? 0,
                this.underlineFillFollowText.GetHashCode(),
                this.underlineStrokeFollowText.GetHashCode(),

                this.fill?.GetHashCode() ?? 0,
                this.outline?.GetHashCode() ?? 0,
                this.underlineFill?.GetHashCode() ?? 0,
                this.underlineStroke?.GetHashCode() ?? 0
            };
        }

        /// <summary>
        /// These delegates are built once, when the type is initialized, from property names taken
        /// with nameof, so renaming a property keeps them in step. Callers can read or write a
        /// property through a plain Func or Action. Because the delegates call the properties
        /// rather than the fields, writes still pass through SetField.
        /// </summary>
        public static readonly Func<TextFormatData, TextFontData?> LatinFontGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, TextFontData?>( nameof( LatinFont ) );
        public static readonly Func<TextFormatData, TextFontData?> EastAsianFontGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, TextFontData?>( nameof( EastAsianFont ) );
        public static readonly Func<TextFormatData, TextFontData?> ComplexScriptFontGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, TextFontData?>( nameof( ComplexScriptFont ) );
        public static readonly Func<TextFormatData, TextFontData?> SymbolFontGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, TextFontData?>( nameof( SymbolFont ) );
        /// <summary>
        /// FontGet and FontSet go through the Font property, so they read and replace only the
        /// Latin font.
        /// </summary>
        public static readonly Func<TextFormatData, string> FontGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, string>( nameof( Font ) );
        public static readonly Func<TextFormatData, string> LanguageGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, string>( nameof( Language ) );

        /// <summary>
        /// Writing through FontSet builds a fresh TextFontData, exactly as the Font setter does.
        /// </summary>
        public static readonly Action<TextFormatData, string> FontSet = ReflectionHelper.CreatePropertySetDelegate<TextFormatData, string>( nameof( Font ) );

        public static readonly Func<TextFormatData, bool?> BoldGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, bool?>( nameof( Bold ) );
        public static readonly Func<TextFormatData, bool?> ItalicGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, bool?>( nameof( Italic ) );
        public static readonly Func<TextFormatData, bool?> NormalizeHeightsGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, bool?>( nameof( NormalizeHeights ) );

        public static readonly Action<TextFormatData, bool?> BoldSet = ReflectionHelper.CreatePropertySetDelegate<TextFormatData, bool?>( nameof( Bold ) );
        public static readonly Action<TextFormatData, bool?> ItalicSet = ReflectionHelper.CreatePropertySetDelegate<TextFormatData, bool?>( nameof( Italic ) );
        public static readonly Action<TextFormatData, bool?> NormalizeHeightsSet = ReflectionHelper.CreatePropertySetDelegate<TextFormatData, bool?>( nameof( NormalizeHeights ) );

        public static readonly Func<TextFormatData, long?> SizeGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, long?>( nameof( Size ) );
        public static readonly Func<TextFormatData, long?> SpacingGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, long?>( nameof( Spacing ) );
        public static readonly Func<TextFormatData, long?> KerningGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, long?>( nameof( Kerning ) );

        public static readonly Action<TextFormatData, long?> SizeSet = ReflectionHelper.CreatePropertySetDelegate<TextFormatData, long?>( nameof( Size ) );
        public static readonly Action<TextFormatData, long?> SpacingSet = ReflectionHelper.CreatePropertySetDelegate<TextFormatData, long?>( nameof( Spacing ) );
        public static readonly Action<TextFormatData, long?> KerningSet = ReflectionHelper.CreatePropertySetDelegate<TextFormatData, long?>( nameof( Kerning ) );

        public static readonly Func<TextFormatData, TextFormatUnderlineStyle?> UnderlineGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, TextFormatUnderlineStyle?>( nameof( Underline ) );

        public static readonly Action<TextFormatData, TextFormatUnderlineStyle?> UnderlineSet = ReflectionHelper.CreatePropertySetDelegate<TextFormatData, TextFormatUnderlineStyle?>( nameof( Underline ) );

        public static readonly Func<TextFormatData, TextFormatStrikethroughType?> StrikethroughGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, TextFormatStrikethroughType?>( nameof( Strikethrough ) );

        public static readonly Action<TextFormatData, TextFormatStrikethroughType?> StrikethroughSet = ReflectionHelper.CreatePropertySetDelegate<TextFormatData, TextFormatStrikethroughType?>( nameof( Strikethrough ) );

        public static readonly Func<TextFormatData, double?> BaselineGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, double?>( nameof( Baseline ) );

        public static readonly Action<TextFormatData, double?> BaselineSet = ReflectionHelper.CreatePropertySetDelegate<TextFormatData, double?>( nameof( Baseline ) );

        public static readonly Func<TextFormatData, TextFormatCapsType?> CapitalizationGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, TextFormatCapsType?>( nameof( Capitalization ) );

        public static readonly Action<TextFormatData, TextFormatCapsType?> CapitalizationSet = ReflectionHelper.CreatePropertySetDelegate<TextFormatData, TextFormatCapsType?>( nameof( Capitalization ) );

        public static readonly Func<TextFormatData, FillFormatData> FillGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, FillFormatData>( nameof( Fill ) );
        public static readonly Action<TextFormatData, FillFormatData> FillSet = ReflectionHelper.CreatePropertySetDelegate<TextFormatData, FillFormatData>( nameof( Fill ) );
        /// <summary>
        /// UnderlineFillSet runs the UnderlineFill setter, so it also clears
        /// UnderlineFillFollowText.
        /// </summary>
        public static readonly Action<TextFormatData, FillFormatData> UnderlineFillSet = ReflectionHelper.CreatePropertySetDelegate<TextFormatData, FillFormatData>( nameof( UnderlineFill ) );

        public static readonly Func<TextFormatData, LineFormatData> OutlineGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, LineFormatData>( nameof( Outline ) );
        public static readonly Action<TextFormatData, LineFormatData> OutlineSet = ReflectionHelper.CreatePropertySetDelegate<TextFormatData, LineFormatData>( nameof( Outline ) );

        /// <summary>
        /// The delegates named HighlightColorGet and HighlightColorSet wrap the Highlight property.
        /// </summary>
        public static readonly Func<TextFormatData, ColorData> HighlightColorGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, ColorData>( nameof( Highlight ) );
        public static readonly Action<TextFormatData, ColorData> HighlightColorSet = ReflectionHelper.CreatePropertySetDelegate<TextFormatData, ColorData>( nameof( Highlight ) );
    }
}
