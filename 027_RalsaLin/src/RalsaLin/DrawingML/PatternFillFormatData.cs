/*
 * Describes a pattern fill: an optional pattern kind plus foreground and background colors, each
 * nullable so that an unset value stays distinct. It derives from FillFormatData and reports
 * Pattern as its fill kind, so code holding the base type can read the kind without a type test.
 * Setters pass through SetField, and static delegates built by ReflectionHelper read and write the
 * three properties by name. Equality is reached through both the base-typed and the typed Equals,
 * and the hash mixes in the fill kind.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Reflection;
using RalsaLin.Caching;

namespace RalsaLin.DrawingML;

[Obfuscation]
internal sealed class PatternFillFormatData : FillFormatData, IEquatable<PatternFillFormatData>
{
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private PatternFillFormatDataType? patternType;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private ColorData? foregroundColor;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private ColorData? backgroundColor;

	public static readonly Func<PatternFillFormatData, PatternFillFormatDataType?> PatternTypeGet = ReflectionHelper.CreatePropertyGetDelegate<PatternFillFormatData, PatternFillFormatDataType?>("PatternType");
	public static readonly Func<PatternFillFormatData, ColorData?> ForegroundColorGet = ReflectionHelper.CreatePropertyGetDelegate<PatternFillFormatData, ColorData?>("ForegroundColor");
	public static readonly Func<PatternFillFormatData, ColorData?> BackgroundColorGet = ReflectionHelper.CreatePropertyGetDelegate<PatternFillFormatData, ColorData?>("BackgroundColor");
	public static readonly Action<PatternFillFormatData, PatternFillFormatDataType?> PatternTypeSet = ReflectionHelper.CreatePropertySetDelegate<PatternFillFormatData, PatternFillFormatDataType?>("PatternType");
	public static readonly Action<PatternFillFormatData, ColorData?> ForegroundColorSet = ReflectionHelper.CreatePropertySetDelegate<PatternFillFormatData, ColorData?>("ForegroundColor");
	public static readonly Action<PatternFillFormatData, ColorData?> BackgroundColorSet = ReflectionHelper.CreatePropertySetDelegate<PatternFillFormatData, ColorData?>("BackgroundColor");

	/// <summary>
	/// Fixed for this subtype; it is also the first value fed into GetHashCode.
	/// </summary>
	public override FillFormatDataType FillDataType => FillFormatDataType.Pattern;

	public PatternFillFormatDataType? PatternType
	{
		get
		{
			return patternType;
		}
		set
		{
			this.SetField(ref patternType, value);
		}
	}

	public ColorData? ForegroundColor
	{
		get
		{
			return foregroundColor;
		}
		set
		{
			this.SetField(ref foregroundColor, value);
		}
	}

	public ColorData? BackgroundColor
	{
		get
		{
			return backgroundColor;
		}
		set
		{
			this.SetField(ref backgroundColor, value);
		}
	}

	/// <summary>
	/// A fill of any other subtype becomes null through the as-cast and so never equals a pattern
	/// fill.
	/// </summary>
	public override bool Equals(FillFormatData? other)
	{
		return Equals(other as PatternFillFormatData);
	}

	public bool Equals([AllowNull] PatternFillFormatData other)
	{
		if (this != other)
		{
			if (other == null)
			{
				return false;
			}
			PatternFillFormatDataType? thisPatternType = patternType;
			PatternFillFormatDataType? otherPatternType = other.patternType;
			// The pattern kinds match only when both are unset or both hold the same value; after
			// that the foreground colors and then the background colors are compared through
			// StructuralEquals.
			if ((thisPatternType.GetValueOrDefault() == otherPatternType.GetValueOrDefault()) & (thisPatternType.HasValue == otherPatternType.HasValue) && RuntimeHelper.StructuralEquals(foregroundColor, other.foregroundColor))
			{
				return RuntimeHelper.StructuralEquals(backgroundColor, other.backgroundColor);
			}
			return false;
		}
		return true;
	}

	public override int GetHashCode()
	{
		// The fill kind is mixed in first, and an unset pattern type or color adds 0.
		int arg = FillDataType.GetHashCode();
		PatternFillFormatDataType? num = patternType;
		return HashCode.Combine(arg, (num.HasValue ? num.GetValueOrDefault().GetHashCode() : 0), foregroundColor?.GetHashCode() ?? 0, backgroundColor?.GetHashCode() ?? 0);
	}
}
