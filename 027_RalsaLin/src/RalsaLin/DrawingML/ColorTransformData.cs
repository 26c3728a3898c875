/*
 * Applies one DrawingML colour transform, made of a type and a numeric parameter, to a ColorValue
 * in place. Absolute types overwrite a component, Off types add to it and Mod types multiply it,
 * and the sum or product is clamped to -1 to 1. Types not listed leave the value unchanged.
 * Because ColorValue rebuilds RGB or HSL lazily, mixing RGB and HSL transforms in one list
 * converts between the two at each switch.
 */
using System;

namespace RalsaLin.DrawingML {

	internal struct ColorTransformData : IEquatable<ColorTransformData> {

		public ColorTransformDataType TransformType { get; }

		public double Parameter { get; }

		public ColorTransformData( ColorTransformDataType transformType, double parameter ) {
			TransformType = transformType;
			Parameter = parameter;
		}

		public void Transform( ColorValue value ) {
			switch( TransformType ) {
				case ColorTransformDataType.Tint:
					// Tint blends each channel toward 1: with Parameter 0.4 a red of 0.5 becomes
					// 0.5 * 0.4 + 0.6 = 0.8, and Parameter 1 leaves it unchanged.
					double tintComplement = 1 - Parameter;
					value.R = ( value.R * Parameter ) + tintComplement;
					value.G = ( value.G * Parameter ) + tintComplement;
					value.B = ( value.B * Parameter ) + tintComplement;
					break;
				case ColorTransformDataType.Shade:
					// Shade scales toward 0 and is not clamped, so a parameter above 1 can push
					// channels past 1.
					value.R = value.R * Parameter;
					value.G = value.G * Parameter;
					value.B = value.B * Parameter;
					break;
				case ColorTransformDataType.Comp:
					// Complement shifts hue by half a turn, assuming hue lies in 0 to 1.
					value.H = ( value.H + 0.5 ) % 1;
					break;
				case ColorTransformDataType.Inv:
					value.R = 1 - value.R;
					value.G = 1 - value.G;
					value.B = 1 - value.B;
					break;
				case ColorTransformDataType.Gray:
					value.S = 0;
					break;
				case ColorTransformDataType.Alpha:
					value.A = Parameter;
					break;
				case ColorTransformDataType.AlphaOff:
					value.A = CoerceValue( value.A + Parameter );
					break;
				case ColorTransformDataType.AlphaMod:
					value.A = CoerceValue( value.A * Parameter );
					break;
				case ColorTransformDataType.Hue:
					value.H = Parameter;
					break;
				case ColorTransformDataType.HueOff:
					value.H = CoerceValue( value.H + Parameter );
					break;
				case ColorTransformDataType.HueMod:
					value.H = CoerceValue( value.H * Parameter );
					break;
				case ColorTransformDataType.Sat:
					value.S = Parameter;
					break;
				case ColorTransformDataType.SatOff:
					value.S = CoerceValue( value.S + Parameter );
					break;
				case ColorTransformDataType.SatMod:
					value.S = CoerceValue( value.S * Parameter );
					break;
				case ColorTransformDataType.Lum:
					value.L = Parameter;
					break;
				case ColorTransformDataType.LumOff:
					value.L = CoerceValue( value.L + Parameter );
					break;
				case ColorTransformDataType.LumMod:
					// Multiplies, then clamps: LumMod 0.75 on luminosity 0.6 gives 0.45, and a
					// product above 1 is cut to 1.
					value.L = CoerceValue( value.L * Parameter );
					break;
				case ColorTransformDataType.Red:
					value.R = Parameter;
					break;
				case ColorTransformDataType.RedOff:
					value.R = CoerceValue( value.R + Parameter );
					break;
				case ColorTransformDataType.RedMod:
					value.R = CoerceValue( value.R * Parameter );
					break;
				case ColorTransformDataType.Green:
					value.G = Parameter;
					break;
				case ColorTransformDataType.GreenOff:
					value.G = CoerceValue( value.G + Parameter );
					break;
				case ColorTransformDataType.GreenMod:
					value.G = CoerceValue( value.G * Parameter );
					break;
				case ColorTransformDataType.Blue:
					value.B = Parameter;
					break;
				case ColorTransformDataType.BlueOff:
					value.B = CoerceValue( value.B + Parameter );
					break;
				case ColorTransformDataType.BlueMod:
					value.B = CoerceValue( value.B * Parameter );
					break;
				case ColorTransformDataType.Gamma:
					// Gamma converts each linear channel to sRGB, and InvGamma does the reverse.
					value.R = ColorHelper.ScRgbTosRgb( value.R );
					value.G = ColorHelper.ScRgbTosRgb( value.G );
					value.B = ColorHelper.ScRgbTosRgb( value.B );
					break;
				case ColorTransformDataType.InvGamma:
					value.R = ColorHelper.sRgbToScRgb( value.R );
					value.G = ColorHelper.sRgbToScRgb( value.G );
					value.B = ColorHelper.sRgbToScRgb( value.B );
					break;
			}
		}

		/// <summary>
		/// Clamps to -1 to 1 rather than 0 to 1, so an offset can leave a channel negative, e.g.
		/// RedOff -0.5 on 0.2 gives -0.3.
		/// </summary>
		private static double CoerceValue( double value ) {
			if( value < -1 )
				return -1;

			if( value > 1 )
				return 1;

			return value;
		}

		public override string ToString() => string.Format( null, "{0} Parameter = {1}", TransformType, Parameter );

		/// <summary>
		/// Two NaN parameters count as equal and other parameters compare approximately; the hash
		/// uses only the type, so approximately equal values hash alike.
		/// </summary>
		public bool Equals( ColorTransformData other ) =>
				TransformType == other.TransformType &&
				( double.IsNaN( Parameter ) ? double.IsNaN( other.Parameter ) : RuntimeHelper.EqualsApprox( Parameter, other.Parameter ) );

		public override bool Equals( object obj ) {
			if( !( obj is ColorTransformData transform ) ) {
				return false;
			}

			return Equals( transform );
		}

		public override int GetHashCode() => (int)TransformType;
	}
}
