/*
 * Holds the optional settings of a DrawingML line: width, cap, compound style, pen alignment, dash
 * style and custom dashes, join and miter limit, the two arrow ends, and the fill. Every field is
 * nullable, so an unset value stays distinct from a set default, and each property setter hands
 * its backing field to SetField. Static get and set delegates, built once from property names
 * through ReflectionHelper, give access to each property as a delegate. Equality and hashing cover
 * all eleven fields, and the Freezable overrides pass only the dashes collection and the fill on
 * to freezing and cloning.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Reflection;
using RalsaLin.Caching;

namespace RalsaLin.DrawingML;

[Obfuscation]
internal sealed class LineFormatData : Freezable, IEquatable<LineFormatData>
{
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private long? width;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private LineFormatDataCapType? capType;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private LineFormatDataCompoundType? compoundType;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private LineFormatDataPenAlignment? penAlignment;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private LineFormatDataDashType? dashType;

	/// <summary>
	/// Custom dash pattern held as a collection of DashStop values; it is one of the two fields
	/// handed to the freeze and clone hooks.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private ValueTypeCollection<DashStop>? dashes;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private LineFormatDataJoinType? joinType;

	/// <summary>
	/// The only field that Equals compares approximately instead of exactly.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private double? miterJoinLimit;

	/// <summary>
	/// LineFormatDataArrow is a value type (Equals reads HasValue on it), so both arrow fields are
	/// held by value.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private LineFormatDataArrow? beginArrow;

	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private LineFormatDataArrow? endArrow;

	/// <summary>
	/// Fill of the line stroke; it may be any FillFormatData subtype, such as a pattern fill, and
	/// is compared through RuntimeHelper.StructuralEquals.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private FillFormatData? fill;

	/// <summary>
	/// Each delegate is created once when the type initializes; its string names the property it
	/// reads or writes, so that string has to follow any rename of the property.
	/// </summary>
	public static readonly Func<LineFormatData, long?> WidthGet = ReflectionHelper.CreatePropertyGetDelegate<LineFormatData, long?>("Width");
	public static readonly Action<LineFormatData, long?> WidthSet = ReflectionHelper.CreatePropertySetDelegate<LineFormatData, long?>("Width");
	public static readonly Func<LineFormatData, LineFormatDataCapType?> CapTypeGet = ReflectionHelper.CreatePropertyGetDelegate<LineFormatData, LineFormatDataCapType?>("CapType");
	public static readonly Action<LineFormatData, LineFormatDataCapType?> CapTypeSet = ReflectionHelper.CreatePropertySetDelegate<LineFormatData, LineFormatDataCapType?>("CapType");
	public static readonly Func<LineFormatData, LineFormatDataCompoundType?> CompoundTypeGet = ReflectionHelper.CreatePropertyGetDelegate<LineFormatData, LineFormatDataCompoundType?>("CompoundType");
	public static readonly Action<LineFormatData, LineFormatDataCompoundType?> CompoundTypeSet = ReflectionHelper.CreatePropertySetDelegate<LineFormatData, LineFormatDataCompoundType?>("CompoundType");
	public static readonly Func<LineFormatData, LineFormatDataPenAlignment?> PenAlignmentGet = ReflectionHelper.CreatePropertyGetDelegate<LineFormatData, LineFormatDataPenAlignment?>("PenAlignment");
	public static readonly Action<LineFormatData, LineFormatDataPenAlignment?> PenAlignmentSet = ReflectionHelper.CreatePropertySetDelegate<LineFormatData, LineFormatDataPenAlignment?>("PenAlignment");
	public static readonly Func<LineFormatData, LineFormatDataDashType?> DashTypeGet = ReflectionHelper.CreatePropertyGetDelegate<LineFormatData, LineFormatDataDashType?>("DashType");
	public static readonly Action<LineFormatData, LineFormatDataDashType?> DashTypeSet = ReflectionHelper.CreatePropertySetDelegate<LineFormatData, LineFormatDataDashType?>("DashType");
	public static readonly Func<LineFormatData, ValueTypeCollection<DashStop>?> DashesGet = ReflectionHelper.CreatePropertyGetDelegate<LineFormatData, ValueTypeCollection<DashStop>?>("Dashes");
	public static readonly Action<LineFormatData, ValueTypeCollection<DashStop>?> DashesSet = ReflectionHelper.CreatePropertySetDelegate<LineFormatData, ValueTypeCollection<DashStop>?>("Dashes");
	public static readonly Func<LineFormatData, LineFormatDataJoinType?> JoinTypeGet = ReflectionHelper.CreatePropertyGetDelegate<LineFormatData, LineFormatDataJoinType?>("JoinType");
	public static readonly Action<LineFormatData, LineFormatDataJoinType?> JoinTypeSet = ReflectionHelper.CreatePropertySetDelegate<LineFormatData, LineFormatDataJoinType?>("JoinType");
	public static readonly Func<LineFormatData, double?> MiterJoinLimitGet = ReflectionHelper.CreatePropertyGetDelegate<LineFormatData, double?>("MiterJoinLimit");
	public static readonly Action<LineFormatData, double?> MiterJoinLimitSet = ReflectionHelper.CreatePropertySetDelegate<LineFormatData, double?>("MiterJoinLimit");
	public static readonly Func<LineFormatData, LineFormatDataArrow?> BeginArrowGet = ReflectionHelper.CreatePropertyGetDelegate<LineFormatData, LineFormatDataArrow?>("BeginArrow");
	public static readonly Func<LineFormatData, LineFormatDataArrow?> EndArrowGet = ReflectionHelper.CreatePropertyGetDelegate<LineFormatData, LineFormatDataArrow?>("EndArrow");
	public static readonly Action<LineFormatData, LineFormatDataArrow?> BeginArrowSet = ReflectionHelper.CreatePropertySetDelegate<LineFormatData, LineFormatDataArrow?>("BeginArrow");
	public static readonly Action<LineFormatData, LineFormatDataArrow?> EndArrowSet = ReflectionHelper.CreatePropertySetDelegate<LineFormatData, LineFormatDataArrow?>("EndArrow");
	public static readonly Func<LineFormatData, FillFormatData?> FillGet = ReflectionHelper.CreatePropertyGetDelegate<LineFormatData, FillFormatData?>("Fill");
	public static readonly Action<LineFormatData, FillFormatData?> FillSet = ReflectionHelper.CreatePropertySetDelegate<LineFormatData, FillFormatData?>("Fill");

	public long? Width
	{
		get
		{
			return width;
		}
		set
		{
			// Every setter goes through SetField with a ref to its backing field instead of
			// assigning directly, so whatever SetField does applies alike to all properties.
			this.SetField(ref width, value);
		}
	}

	public LineFormatDataCapType? CapType
	{
		get
		{
			return capType;
		}
		set
		{
			this.SetField(ref capType, value);
		}
	}

	public LineFormatDataCompoundType? CompoundType
	{
		get
		{
			return compoundType;
		}
		set
		{
			this.SetField(ref compoundType, value);
		}
	}

	public LineFormatDataPenAlignment? PenAlignment
	{
		get
		{
			return penAlignment;
		}
		set
		{
			this.SetField(ref penAlignment, value);
		}
	}

	public LineFormatDataDashType? DashType
	{
		get
		{
			return dashType;
		}
		set
		{
			this.SetField(ref dashType, value);
		}
	}

	public ValueTypeCollection<DashStop>? Dashes
	{
		get
		{
			return dashes;
		}
		set
		{
			this.SetField(ref dashes, value);
		}
	}

	public LineFormatDataJoinType? JoinType
	{
		get
		{
			return joinType;
		}
		set
		{
			this.SetField(ref joinType, value);
		}
	}

	public double? MiterJoinLimit
	{
		get
		{
			return miterJoinLimit;
		}
		set
		{
			this.SetField(ref miterJoinLimit, value);
		}
	}

	public LineFormatDataArrow? BeginArrow
	{
		get
		{
			return beginArrow;
		}
		set
		{
			this.SetField(ref beginArrow, value);
		}
	}

	public LineFormatDataArrow? EndArrow
	{
		get
		{
			return endArrow;
		}
		set
		{
			this.SetField(ref endArrow, value);
		}
	}

	public FillFormatData? Fill
	{
		get
		{
			return fill;
		}
		set
		{
			this.SetField(ref fill, value);
		}
	}

	public override bool Equals(object? other)
	{
		// Any object that is not a LineFormatData becomes null through the as-cast and so compares
		// unequal.
		return Equals(other as LineFormatData);
	}

	/// <summary>
	/// Compares the fields in declaration order and returns false at the first pair that differs.
	/// </summary>
	public bool Equals([AllowNull] LineFormatData other)
	{
		// Comparing the object with itself skips all field checks and returns true.
		if (this != other)
		{
			if (other == null)
			{
				return false;
			}
			long? thisWidth = width;
			long? otherWidth = other.width;
			// For each nullable pair, the value test and the HasValue test are joined with &, so
			// the pair matches only when both are unset or both hold the same value. Example:
			// width null against width 0 gives 0 from GetValueOrDefault on both sides, but
			// HasValue is false against true, so Equals returns false.
			if ((thisWidth.GetValueOrDefault() == otherWidth.GetValueOrDefault()) & (thisWidth.HasValue == otherWidth.HasValue))
			{
				LineFormatDataCapType? thisCapType = capType;
				LineFormatDataCapType? otherCapType = other.capType;
				if ((thisCapType.GetValueOrDefault() == otherCapType.GetValueOrDefault()) & (thisCapType.HasValue == otherCapType.HasValue))
				{
					LineFormatDataCompoundType? thisCompoundType = compoundType;
					LineFormatDataCompoundType? otherCompoundType = other.compoundType;
					if ((thisCompoundType.GetValueOrDefault() == otherCompoundType.GetValueOrDefault()) & (thisCompoundType.HasValue == otherCompoundType.HasValue))
					{
						LineFormatDataPenAlignment? thisPenAlignment = penAlignment;
						LineFormatDataPenAlignment? otherPenAlignment = other.penAlignment;
						if ((thisPenAlignment.GetValueOrDefault() == otherPenAlignment.GetValueOrDefault()) & (thisPenAlignment.HasValue == otherPenAlignment.HasValue))
						{
							LineFormatDataDashType? thisDashType = dashType;
							LineFormatDataDashType? otherDashType = other.dashType;
							// The dash collections are compared with
							// RuntimeHelper.StructuralEquals instead of the == operator.
							if ((thisDashType.GetValueOrDefault() == otherDashType.GetValueOrDefault()) & (thisDashType.HasValue == otherDashType.HasValue) && RuntimeHelper.StructuralEquals(dashes, other.dashes))
							{
								LineFormatDataJoinType? thisJoinType = joinType;
								LineFormatDataJoinType? otherJoinType = other.joinType;
								// The miter limit has to be set on both or on neither; when set on
								// both, RuntimeHelper.EqualsApprox compares the doubles instead of
								// ==. The .Value read on other is reached only after both HasValue
								// flags matched.
								if ((thisJoinType.GetValueOrDefault() == otherJoinType.GetValueOrDefault()) & (thisJoinType.HasValue == otherJoinType.HasValue) && miterJoinLimit.HasValue == other.miterJoinLimit.HasValue && (!miterJoinLimit.HasValue || RuntimeHelper.EqualsApprox(miterJoinLimit.Value, other.miterJoinLimit!.Value)))
								{
									LineFormatDataArrow? thisArrow = beginArrow;
									LineFormatDataArrow? otherArrow = other.beginArrow;
									// The null-ness of the arrows must match, and when both are
									// present the == operator of LineFormatDataArrow decides.
									if ((thisArrow != null) == (otherArrow != null) && (!thisArrow.HasValue || thisArrow.GetValueOrDefault() == otherArrow.GetValueOrDefault()))
									{
										// The same locals are reused to run the identical check on
										// the end arrow.
										thisArrow = endArrow;
										otherArrow = other.endArrow;
										if ((thisArrow != null) == (otherArrow != null) && (!thisArrow.HasValue || thisArrow.GetValueOrDefault() == otherArrow.GetValueOrDefault()))
										{
											// Fill is checked last, so once all earlier fields
											// match its result is the result of Equals.
											return RuntimeHelper.StructuralEquals(fill, other.fill);
										}
									}
								}
							}
						}
					}
				}
			}
			return false;
		}
		return true;
	}

	public override int GetHashCode()
	{
		// Adds one value per field in the same order as Equals, with 0 for an unset field; an
		// unset field and a field whose own hash is 0 add the same value, and Equals still tells
		// them apart. The HashCodes accumulator is converted to int at the end.
		HashCodes hashCodes = default(HashCodes);
		hashCodes.Add(width?.GetHashCode() ?? 0);
		hashCodes.Add(capType?.GetHashCode() ?? 0);
		hashCodes.Add(compoundType?.GetHashCode() ?? 0);
		hashCodes.Add(penAlignment?.GetHashCode() ?? 0);
		hashCodes.Add(dashType?.GetHashCode() ?? 0);
		hashCodes.Add(dashes?.GetHashCode() ?? 0);
		hashCodes.Add(joinType?.GetHashCode() ?? 0);
		hashCodes.Add(miterJoinLimit?.GetHashCode() ?? 0);
		hashCodes.Add(beginArrow?.GetHashCode() ?? 0);
		hashCodes.Add(endArrow?.GetHashCode() ?? 0);
		hashCodes.Add(fill?.GetHashCode() ?? 0);
		return (int)hashCodes;
	}

	protected override void FreezeMutableFields(object? context)
	{
		// Only dashes and fill are passed here; every other field is a nullable value type stored
		// by value in this object.
		FreezeMutableField(ref dashes, context);
		FreezeMutableField(ref fill, context);
	}

	protected override void CloneMutableFields()
	{
		// Handles the same two fields as FreezeMutableFields; a new field of reference type would
		// need an entry in both hooks.
		CloneMutableField(ref dashes);
		CloneMutableField(ref fill);
	}
}
