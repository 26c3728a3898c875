/*
 * Describes a pattern fill as a FillFormatData subclass. It holds an optional pattern type plus
 * foreground and background colors, and FillDataType always reports Pattern. Setters route each
 * field through CachingHelper.SetField, as LineFormatData does. Equality and hashing work by value
 * over the three fields. Static delegates, built once at type initialization, give get and set
 * access to each property by name.
 */
using System;

using RalsaLin.Office.Caching;

namespace RalsaLin.Office.DrawingML
{
    [global::System.Reflection.Obfuscation]
    sealed class PatternFillFormatData
        : FillFormatData,
        IEquatable<PatternFillFormatData>
    {
        /// <summary>
        /// This returns a constant for every instance, so it needs no backing field or setter.
        /// GetHashCode still mixes it in with the three fields.
        /// </summary>
        public override FillFormatDataType FillDataType
        {
            get
            {
                return FillFormatDataType.Pattern;
            }
        }

        /// <summary>
        /// Null means no pattern type is set. Equals compares it with lifted ==, so two nulls
        /// match.
        /// </summary>
        public PatternFillFormatDataType? PatternType
        {
            get
            {
                return patternType;
            }

            set
            {
                CachingHelper.SetField(
                    this,
                    ref patternType,
                    value);
            }
        }

        /// <summary>
        /// ColorData is a reference type, as its hash is read through ?., and null here means no
        /// color is set. Equals compares the two colors with RuntimeHelper.StructuralEquals rather
        /// than by reference.
        /// </summary>
        public ColorData ForegroundColor
        {
            get
            {
                return foregroundColor;
            }

            set
            {
                CachingHelper.SetField(
                    this,
                    ref foregroundColor,
                    value);
            }
        }

        public ColorData BackgroundColor
        {
            get
            {
                return backgroundColor;
            }

            set
            {
                CachingHelper.SetField(
                    this,
                    ref backgroundColor,
                    value);
            }
        }

        /// <summary>
        /// This overrides the base class's typed Equals. A fill of another subclass, or null,
        /// becomes null through the as cast and so compares unequal.
        /// </summary>
        public override bool Equals(FillFormatData other)
        {
            return this.Equals(other as PatternFillFormatData);
        }

        public bool Equals(PatternFillFormatData other)
        {
            // A same-reference match returns true at once. Otherwise other must be non-null, the
            // pattern types must match under lifted ==, and both colors must match structurally.
            // For example, a pattern type of null against a set value gives false before any color
            // is compared.
            return ReferenceEquals(this, other)
              || other != null
              && this.patternType == other.patternType
              && RuntimeHelper.StructuralEquals(this.foregroundColor, other.foregroundColor)
              && RuntimeHelper.StructuralEquals(this.backgroundColor, other.backgroundColor);
        }

        /// <summary>
        /// Combines four values with System.HashCode.Combine, using 0 for a null field. Any field
        /// added to Equals should also be added here.
        /// </summary>
        public override int GetHashCode()
        {
            return HashCode.Combine(
                this.FillDataType.GetHashCode(),
                this.patternType?.GetHashCode() ?? 0,
                this.foregroundColor?.GetHashCode() ?? 0,
                this.backgroundColor?.GetHashCode() ?? 0);
        }

        /// <summary>
        /// The backing fields are hidden from debugger views, so the debugger shows the public
        /// properties in their place.
        /// </summary>
        [global::System.Diagnostics.DebuggerBrowsable(global::System.Diagnostics.DebuggerBrowsableState.Never)]
        PatternFillFormatDataType? patternType;

        [global::System.Diagnostics.DebuggerBrowsable(global::System.Diagnostics.DebuggerBrowsableState.Never)]
        ColorData foregroundColor;

        [global::System.Diagnostics.DebuggerBrowsable(global::System.Diagnostics.DebuggerBrowsableState.Never)]
        ColorData backgroundColor;

        /// <summary>
        /// Each delegate is bound by the property name string, so that string must match the
        /// property's name exactly.
        /// </summary>
        public static readonly global::System.Func<PatternFillFormatData, PatternFillFormatDataType?> PatternTypeGet = ReflectionHelper.CreatePropertyGetDelegate<PatternFillFormatData, PatternFillFormatDataType?>("PatternType");
        public static readonly global::System.Action<PatternFillFormatData, PatternFillFormatDataType?> PatternTypeSet = ReflectionHelper.CreatePropertySetDelegate<PatternFillFormatData, PatternFillFormatDataType?>("PatternType");
        public static readonly global::System.Func<PatternFillFormatData, ColorData> ForegroundColorGet = ReflectionHelper.CreatePropertyGetDelegate<PatternFillFormatData, ColorData>("ForegroundColor");
        public static readonly global::System.Func<PatternFillFormatData, ColorData> BackgroundColorGet = ReflectionHelper.CreatePropertyGetDelegate<PatternFillFormatData, ColorData>("BackgroundColor");
        public static readonly global::System.Action<PatternFillFormatData, ColorData> ForegroundColorSet = ReflectionHelper.CreatePropertySetDelegate<PatternFillFormatData, ColorData>("ForegroundColor");
        public static readonly global::System.Action<PatternFillFormatData, ColorData> BackgroundColorSet = ReflectionHelper.CreatePropertySetDelegate<PatternFillFormatData, ColorData>("BackgroundColor");
    }
}
