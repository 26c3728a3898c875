/*
 * Describes one typeface of a composite family: its style, weight and stretch axes, em-relative
 * caps, x-height, underline and strikethrough metrics, a device font name, device character
 * metrics and kerning pairs. Baseline and line spacing are not stored here. They are read from the
 * owning family, which SetFontFamily attaches, and reading them while detached throws
 * NotSupportedException. Every setter first asks the owning family whether it may change, then
 * validates through the static helpers. Those helpers reject NaN and clamp to plus or minus 100
 * em, and the family's LineSpacing setter reuses one of them. Clone returns a detached copy.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;

namespace RalsaLin.Office.Drawing.Text
{
    internal sealed class CanonicalCompositeTypeface : CanonicalTypeface
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal const double GreatestMutiplierOfEm = 100.0;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private TypefaceAxes axes;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double capsHeight;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double xHeight;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double underlinePosition;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double underlineThickness;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double strikethroughPosition;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double strikethroughThickness;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string deviceFontName;
        /// <summary>
        /// May be null until first read; the getter creates it lazily.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private CharacterMetricsDictionary deviceFontCharacterMetrics;

        /// <summary>
        /// Leaves every metric at 0.0, the axes at their default and the typeface detached, without
        /// running any of the validators.
        /// </summary>
        public CanonicalCompositeTypeface()
            : base()
        { }

        /// <summary>
        /// Heights and thicknesses must end up above zero, while positions may be zero or negative.
        /// Each value is passed by ref, so the clamped value is what gets stored. For example,
        /// capsHeight 250 is stored as 100, and capsHeight 0 throws ArgumentException. The kerning
        /// pairs and the character metrics are stored without checks, and null metrics are allowed.
        /// </summary>
        internal CanonicalCompositeTypeface(TypefaceAxes axes, double capsHeight, double xHeight, double underlinePosition, double underlineThickness, double strikethroughPosition, double strikethroughThickness, string deviceFontName, CharacterMetricsDictionary deviceFontCharacterMetrics, Dictionary<int, double> deviceFontKerningPairs)
        {
            this.axes = axes;

            VerifyPositiveMultiplierOfEm(ref capsHeight, nameof(CapsHeight));
            this.capsHeight = capsHeight;

            VerifyPositiveMultiplierOfEm(ref xHeight, nameof(XHeight));
            this.xHeight = xHeight;

            VerifyMultiplierOfEm(ref underlinePosition, nameof(UnderlinePosition));
            this.underlinePosition = underlinePosition;

            VerifyPositiveMultiplierOfEm(ref underlineThickness, nameof(UnderlineThickness));
            this.underlineThickness = underlineThickness;

            VerifyMultiplierOfEm(ref strikethroughPosition, nameof(StrikethroughPosition));
            this.strikethroughPosition = strikethroughPosition;

            VerifyPositiveMultiplierOfEm(ref strikethroughThickness, nameof(StrikethroughThickness));
            this.strikethroughThickness = strikethroughThickness;

            this.deviceFontName = deviceFontName;
            this.deviceFontCharacterMetrics = deviceFontCharacterMetrics;

            DeviceFontKerningPairs = deviceFontKerningPairs;
        }

        public override bool IsComposite
        {
            get
            {
                return true;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public CanonicalCompositeFontFamily FontFamily { get; private set; }

        protected override CanonicalFontFamily FontFamilyCore
        {
            get
            {
                return FontFamily;
            }
        }

        public override TypefaceAxes Axes
        {
            get
            {
                return axes;
            }
            set
            {
                VerifyChangeable();
                // Uniqueness of style, weight and stretch is checked only while the typeface
                // belongs to a family. A detached typeface accepts any axes.
                if (FontFamily != null && FontFamily.Typefaces.FindIndex(value) >= 0)
                {
                    throw new ArgumentException("A FontFamily cannot have more than one FamilyTypeface with the same Style, Weight, and Stretch.");
                }
                // Proceed to mutate as late as possible to keep strong guarantee wrt. above condition
                axes = value;
            }
        }

        /// <summary>
        /// Assigned only by the parameterized constructor, so the default constructor leaves it
        /// null.
        /// </summary>
        internal Dictionary<int, double> DeviceFontKerningPairs { get; }

        internal void SetFontFamily(CanonicalCompositeFontFamily value)
        {
            FontFamily = value;
        }

        /// <summary>
        /// Casts the family, so attaching this typeface to a non-composite family throws
        /// InvalidCastException.
        /// </summary>
        internal override void SetFontFamily(CanonicalFontFamily value)
        {
            SetFontFamily((CanonicalCompositeFontFamily)value);
        }

        internal override IEnumerable<KeyValuePair<CultureInfo, string>> AdjustedFaceNames
        {
            get
            {
                // Always yields exactly one entry, for culture 1033, carrying
                // AdjustedFaceNameForFamilyTypeface.
                return new[] { new KeyValuePair<CultureInfo, string>(CultureInfoProvider.GetCultureInfo(1033), AdjustedFaceNameForFamilyTypeface) };
            }
        }

        #region Special typographic properties

        public override double Baseline
        {
            get
            {
                // Detached typefaces have no baseline of their own, so reading this throws
                // NotSupportedException.
                return (FontFamily ?? throw new NotSupportedException()).Baseline;
            }
        }

        internal override double BaselineWithHalfLineGap
        {
            get
            {
                // Returns the family baseline unchanged, with no half line gap added.
                return (FontFamily ?? throw new NotSupportedException()).Baseline;
            }
        }

        public override double LineSpacing
        {
            get
            {
                return (FontFamily ?? throw new NotSupportedException()).LineSpacing;
            }
        }

        public override double CapsHeight
        {
            get
            {
                return capsHeight;
            }
            set
            {
                VerifyChangeable();
                VerifyPositiveMultiplierOfEm(ref value, nameof(CapsHeight));
                capsHeight = value;
            }
        }

        public override double XHeight
        {
            get
            {
                return xHeight;
            }
            set
            {
                VerifyChangeable();
                VerifyPositiveMultiplierOfEm(ref value, nameof(XHeight));
                xHeight = value;
            }
        }

        public override double UnderlinePosition
        {
            get
            {
                return underlinePosition;
            }
            set
            {
                VerifyChangeable();
                VerifyMultiplierOfEm(ref value, nameof(UnderlinePosition));
                underlinePosition = value;
            }
        }

        public override double UnderlineThickness
        {
            get
            {
                return underlineThickness;
            }
            set
            {
                VerifyChangeable();
                VerifyPositiveMultiplierOfEm(ref value, nameof(UnderlineThickness));
                underlineThickness = value;
            }
        }

        public override double StrikethroughPosition
        {
            get
            {
                return strikethroughPosition;
            }
            set
            {
                VerifyChangeable();
                VerifyMultiplierOfEm(ref value, nameof(StrikethroughPosition));
                strikethroughPosition = value;
            }
        }

        public override double StrikethroughThickness
        {
            get
            {
                return strikethroughThickness;
            }
            set
            {
                VerifyChangeable();
                VerifyPositiveMultiplierOfEm(ref value, nameof(StrikethroughThickness));
                strikethroughThickness = value;
            }
        }

        public override string DeviceFontName
        {
            get
            {
                return deviceFontName;
            }
            set
            {
                VerifyChangeable();
                deviceFontName = value;
            }
        }

        public override CharacterMetricsDictionary DeviceFontCharacterMetrics
        {
            get
            {
                // Creates an empty dictionary on first read, so callers such as the family's
                // CreateWpf never receive null.
                return deviceFontCharacterMetrics ?? (deviceFontCharacterMetrics = new CharacterMetricsDictionary());
            }
        }

        #endregion

        protected override CanonicalTypeface CloneCore()
        {
            return Clone();
        }

        internal CanonicalCompositeTypeface Clone()
        {
            // MemberwiseClone shares every reference field, including the kerning pairs
            // dictionary. Clearing FontFamily leaves the clone detached, so its setters skip the
            // changeable check until it is attached.
            var clone = (CanonicalCompositeTypeface)MemberwiseClone();
            clone.FontFamily = null;

            // The clone gets its own copy of a writable metrics dictionary, so this instance
            // keeps the original dictionary.
            if (deviceFontCharacterMetrics != null && !deviceFontCharacterMetrics.IsReadOnly)
            {
                // A null or read-only metrics dictionary is not copied, so the clone and this
                // instance share it.
                clone.deviceFontCharacterMetrics = deviceFontCharacterMetrics.Clone();
            }
            return clone;
        }

        private void VerifyChangeable()
        {
            // A detached typeface has no family to ask, so it is always treated as changeable.
            FontFamily?.VerifyChangeable();
        }

        /// <summary>
        /// The checks run in order: NaN is rejected, values above 100 are clamped to 100, then
        /// anything at or below zero is rejected. For example, 0 throws, -5 throws, 150 becomes 100
        /// and positive infinity becomes 100.
        /// </summary>
        internal static void VerifyPositiveMultiplierOfEm(ref double value, string propertyName)
        {
            if (double.IsNaN(value))
            {
                throw new ArgumentException(RalsaLin.Office.Messages.PropertyValueCannotBeNaN(propertyName));
            }
            if (value > GreatestMutiplierOfEm)
            {
                value = GreatestMutiplierOfEm;
            }

            if (value <= 0.0)
            {
                throw new ArgumentException(RalsaLin.Office.Messages.PropertyMustBeGreaterThanZero(propertyName));
            }
        }

        /// <summary>
        /// Rejects NaN, then clamps into the range -100 to 100, and zero passes. For example, -250
        /// becomes -100 and negative infinity becomes -100.
        /// </summary>
        internal static void VerifyMultiplierOfEm(ref double value, string propertyName)
        {
            if (double.IsNaN(value))
            {
                throw new ArgumentException(RalsaLin.Office.Messages.PropertyValueCannotBeNaN(propertyName));
            }
            if (value > GreatestMutiplierOfEm)
            {
                value = GreatestMutiplierOfEm;
            }

            if (value < -GreatestMutiplierOfEm)
            {
                value = -GreatestMutiplierOfEm;
            }
        }
    }
}
