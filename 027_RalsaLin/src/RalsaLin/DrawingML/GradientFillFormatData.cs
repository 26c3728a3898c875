/*
 * Holds a gradient fill's settings as nullable fields, so "not set" stays distinct from a zero or
 * false value. Every setter goes through SetField. Equals compares all fields in turn, with the
 * stop list compared structurally. GetHashCode mixes in the same fields, with unset ones counting
 * as 0. Only the stop collection is a reference-typed mutable field, so freezing and cloning touch
 * just that field.
 */
using RalsaLin.Caching;
using System;
using System.Diagnostics;
using System.Reflection;

namespace RalsaLin.DrawingML
{
	[Obfuscation]
	internal sealed class GradientFillFormatData : FillFormatData, IEquatable<GradientFillFormatData>
	{
		/// <summary>
		/// Typed accessors are built once by property name through ReflectionHelper, so each string
		/// must match the property it names.
		/// </summary>
		public static readonly Func<GradientFillFormatData, GradientFillFormatDataType?> GradientTypeGet = ReflectionHelper.CreatePropertyGetDelegate<GradientFillFormatData, GradientFillFormatDataType?>("GradientType");

		public static readonly Action<GradientFillFormatData, GradientFillFormatDataType?> GradientTypeSet = ReflectionHelper.CreatePropertySetDelegate<GradientFillFormatData, GradientFillFormatDataType?>("GradientType");

		public static readonly Func<GradientFillFormatData, bool?> RotateWithShapeGet = ReflectionHelper.CreatePropertyGetDelegate<GradientFillFormatData, bool?>("RotateWithShape");

		public static readonly Action<GradientFillFormatData, bool?> RotateWithShapeSet = ReflectionHelper.CreatePropertySetDelegate<GradientFillFormatData, bool?>("RotateWithShape");

		public static readonly Func<GradientFillFormatData, double?> AngleGet = ReflectionHelper.CreatePropertyGetDelegate<GradientFillFormatData, double?>("Angle");

		public static readonly Action<GradientFillFormatData, double?> AngleSet = ReflectionHelper.CreatePropertySetDelegate<GradientFillFormatData, double?>("Angle");

		public static readonly Func<GradientFillFormatData, bool?> ScaledGet = ReflectionHelper.CreatePropertyGetDelegate<GradientFillFormatData, bool?>("Scaled");

		public static readonly Action<GradientFillFormatData, bool?> ScaledSet = ReflectionHelper.CreatePropertySetDelegate<GradientFillFormatData, bool?>("Scaled");

		public static readonly Func<GradientFillFormatData, ValueTypeCollection<GradientStopData>> StopsGet = ReflectionHelper.CreatePropertyGetDelegate<GradientFillFormatData, ValueTypeCollection<GradientStopData>>("Stops");

		public static readonly Action<GradientFillFormatData, ValueTypeCollection<GradientStopData>> StopsSet = ReflectionHelper.CreatePropertySetDelegate<GradientFillFormatData, ValueTypeCollection<GradientStopData>>("Stops");

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PositionOptions? flip;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private bool? rotateWithShape;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private ValueTypeCollection<GradientStopData> stops;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private GradientFillFormatDataType? gradientType;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double? angle;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private bool? scaled;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private RelativeRectangle? fillRectangle;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private RelativeRectangle? tileRectangle;

		public override FillFormatDataType FillDataType => FillFormatDataType.Gradient;

		public PositionOptions? Flip
		{
			get
			{
				return flip;
			}
			set
			{
				this.SetField(ref flip, value);
			}
		}

		public bool? RotateWithShape
		{
			get
			{
				return rotateWithShape;
			}
			set
			{
				this.SetField(ref rotateWithShape, value);
			}
		}

		public ValueTypeCollection<GradientStopData> Stops
		{
			get
			{
				return stops;
			}
			set
			{
				this.SetField(ref stops, value);
			}
		}

		public GradientFillFormatDataType? GradientType
		{
			get
			{
				return gradientType;
			}
			set
			{
				this.SetField(ref gradientType, value);
			}
		}

		public double? Angle
		{
			get
			{
				return angle;
			}
			set
			{
				this.SetField(ref angle, value);
			}
		}

		public bool? Scaled
		{
			get
			{
				return scaled;
			}
			set
			{
				this.SetField(ref scaled, value);
			}
		}

		public RelativeRectangle? FillRectangle
		{
			get
			{
				return fillRectangle;
			}
			set
			{
				this.SetField(ref fillRectangle, value);
			}
		}

		public RelativeRectangle? TileRectangle
		{
			get
			{
				return tileRectangle;
			}
			set
			{
				this.SetField(ref tileRectangle, value);
			}
		}

		public override bool Equals(FillFormatData other)
		{
			return Equals(other as GradientFillFormatData);
		}

		public bool Equals(GradientFillFormatData other)
		{
			// The opening != test lets the very same instance return true at once. After that,
			// fields are checked in this order: gradientType, flip, rotateWithShape, stops, angle,
			// scaled, fillRectangle, tileRectangle.
			if (this != other)
			{
				if (other != null && gradientType == other.gradientType)
				{
					PositionOptions? thisFlip = flip;
					PositionOptions? otherFlip = other.flip;
					// Both the value and HasValue must match. For example, flip unset against flip
					// set to the enum's zero value gives equal GetValueOrDefault results but
					// unequal HasValue, so the fills differ.
					if (thisFlip.GetValueOrDefault() == otherFlip.GetValueOrDefault() && thisFlip.HasValue == otherFlip.HasValue)
					{
						bool? thisFlag = rotateWithShape;
						bool? otherFlag = other.rotateWithShape;
						// Stops are compared with StructuralEquals rather than by reference, so
						// two separate but equal stop lists still match.
						if (thisFlag.GetValueOrDefault() == otherFlag.GetValueOrDefault() && thisFlag.HasValue == otherFlag.HasValue && stops.StructuralEquals(other.stops))
						{
							double? thisAngle = angle;
							double? otherAngle = other.angle;
							if (thisAngle.GetValueOrDefault() == otherAngle.GetValueOrDefault() && thisAngle.HasValue == otherAngle.HasValue)
							{
								thisFlag = scaled;
								otherFlag = other.scaled;
								if (thisFlag.GetValueOrDefault() == otherFlag.GetValueOrDefault() && thisFlag.HasValue == otherFlag.HasValue)
								{
									RelativeRectangle? thisRectangle = fillRectangle;
									RelativeRectangle? otherRectangle = other.fillRectangle;
									// Two unset rectangles match. If only one is set, or both are
									// set but differ, the fills are unequal.
									if (thisRectangle.HasValue != otherRectangle.HasValue || (thisRectangle.HasValue && !(thisRectangle.GetValueOrDefault() == otherRectangle.GetValueOrDefault())))
									{
										return false;
									}
									thisRectangle = tileRectangle;
									otherRectangle = other.tileRectangle;
									if (thisRectangle.HasValue != otherRectangle.HasValue)
									{
										return false;
									}
									if (!thisRectangle.HasValue)
									{
										return true;
									}
									return thisRectangle.GetValueOrDefault() == otherRectangle.GetValueOrDefault();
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
			// Unset fields contribute 0. An angle of 0.0 and a scaled value of false also hash to
			// 0, so they collide with unset values, while Equals still tells them apart through
			// HasValue.
			HashCodes hashCode = default(HashCodes);
			hashCode.Add(FillDataType.GetHashCode());
			ref PositionOptions? reference = ref flip;
			int flipHash;
			if (!reference.HasValue)
			{
				flipHash = 0;
			}
			else
			{
				flipHash = reference.GetValueOrDefault().GetHashCode();
			}
			hashCode.Add(flipHash);
			ref bool? reference2 = ref rotateWithShape;
			int rotateWithShapeHash;
			if (!reference2.HasValue)
			{
				rotateWithShapeHash = 0;
			}
			else
			{
				rotateWithShapeHash = reference2.GetValueOrDefault().GetHashCode();
			}
			hashCode.Add(rotateWithShapeHash);
			// A null stop list contributes 0.
			hashCode.Add(stops?.GetHashCode() ?? 0);
			ref double? reference3 = ref angle;
			int angleHash;
			if (!reference3.HasValue)
			{
				angleHash = 0;
			}
			else
			{
				angleHash = reference3.GetValueOrDefault().GetHashCode();
			}
			hashCode.Add(angleHash);
			ref bool? reference4 = ref scaled;
			int scaledHash;
			if (!reference4.HasValue)
			{
				scaledHash = 0;
			}
			else
			{
				scaledHash = reference4.GetValueOrDefault().GetHashCode();
			}
			hashCode.Add(scaledHash);
			ref RelativeRectangle? reference5 = ref fillRectangle;
			int fillRectangleHash;
			if (!reference5.HasValue)
			{
				fillRectangleHash = 0;
			}
			else
			{
				fillRectangleHash = reference5.GetValueOrDefault().GetHashCode();
			}
			hashCode.Add(fillRectangleHash);
			ref RelativeRectangle? reference6 = ref tileRectangle;
			int tileRectangleHash;
			if (!reference6.HasValue)
			{
				tileRectangleHash = 0;
			}
			else
			{
				tileRectangleHash = reference6.GetValueOrDefault().GetHashCode();
			}
			hashCode.Add(tileRectangleHash);
			return (int)hashCode;
		}

		protected override void FreezeMutableFields(object context)
		{
			// The nullable value fields are copied by value and need no freezing; only stops is
			// shared by reference.
			this.FreezeMutableField(ref stops, context);
		}

		protected override void CloneMutableFields()
		{
			// Gives the clone its own stop collection, so later edits do not reach the original.
			this.CloneMutableField(ref stops);
		}
	}
}
