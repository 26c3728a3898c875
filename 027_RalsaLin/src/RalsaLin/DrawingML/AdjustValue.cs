/*
 * Represents a shape adjust value that is either a literal integer or the name of a guide, and
 * resolves it to a number through an AdjustContext. The name field alone encodes the state: null
 * means an empty value (the default struct), an empty string means a literal, and any other text
 * is a guide name. Equality, hashing and formatting all branch on those three states in the same
 * order.
 */
using System;
using System.Diagnostics;
using System.Globalization;

namespace RalsaLin.DrawingML {
	[DebuggerDisplay( AdjustValue.DebuggerDisplayValue )]
	internal readonly struct AdjustValue : IEquatable<AdjustValue>, IFormattable {

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		internal const string DebuggerDisplayValue =
			"{ToString(\"0.###\", System.Globalization.NumberFormatInfo.InvariantInfo),nq}"; // Do not localize

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private readonly string name;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private readonly long value;

		public AdjustValue( string name ) {
			this.name = name;
			value = 0;
		}

		public AdjustValue( long value ) {
			name = string.Empty;
			this.value = value;
		}

		public bool IsEmpty => name == null;

		public bool HasValue => name == string.Empty;

		public string Name => name;

		public long Value => value;

		/// <summary>
		/// Text that fits a long becomes a literal and anything else becomes a guide name: "-5" or
		/// " 12 " give literals -5 and 12, "adj1" gives a name, and null or "" give the empty
		/// value.
		/// </summary>
		public static AdjustValue Parse( string value ) {
			if( string.IsNullOrEmpty( value ) ) {
				return default( AdjustValue );
			}

			return long.TryParse( value, NumberStyles.Integer, NumberFormatInfo.InvariantInfo, out long longValue )
				? new AdjustValue( longValue )
				: new AdjustValue( value );
		}

		public double GetValue( AdjustContext context ) => HasValue
				? Value
				: context[ Name ];

		public double GetCoordinate( AdjustContext context ) => AdjustGuideFormula.ToPoints( GetValue( context ) );

		public double GetAngle( AdjustContext context ) => AdjustGuideFormula.ToRadians( GetValue( context ) );

		public override int GetHashCode() {
			if( IsEmpty ) {
				return 0;
			}

			return HasValue
				? Value.GetHashCode()
				: Name.GetHashCode();
		}

		public bool Equals( AdjustValue other ) {
			if( IsEmpty ) {
				return other.IsEmpty;
			}

			if( HasValue ) {
				return other.HasValue && Value == other.Value;
			}

			return !other.HasValue && Name == other.Name;
		}

		public override bool Equals( object obj ) {
			if( !( obj is AdjustValue value ) ) {
				return false;
			}

			return Equals( value );
		}

		public override string ToString() => ToString( null, null );

		/// <summary>
		/// Names ignore the format and provider and only literals are formatted, so the "0.###"
		/// used by the debugger display affects numbers alone.
		/// </summary>
		public string ToString( string format, IFormatProvider formatProvider ) {
			if( IsEmpty ) {
				return string.Empty;
			}

			if( !HasValue ) {
				return Name;
			}

			return Value.ToString( format, formatProvider );
		}

		public static bool operator ==( AdjustValue x, AdjustValue y ) => x.Equals( y );

		public static bool operator !=( AdjustValue x, AdjustValue y ) => !( x == y );

		public static implicit operator AdjustValue( string name ) => new AdjustValue( name );

		public static implicit operator AdjustValue( long value ) => new AdjustValue( value );

		public static implicit operator AdjustValue( int value ) => new AdjustValue( value );
	}
}
