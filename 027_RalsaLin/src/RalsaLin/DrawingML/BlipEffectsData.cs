/*
 * Holds an optional fixed alpha modifier for an image effect, and every property write goes
 * through CachingHelper.SetField rather than a plain assignment. Getter and setter delegates built
 * from the property by name give callers access to it, and the setter still passes through
 * SetField. Equality compares only that value approximately, and Tag takes no part in equality or
 * hashing.
 */
using System;
using System.Reflection;
using RalsaLin.Caching;

namespace RalsaLin.DrawingML {
	[Obfuscation( Exclude = true )]
	internal class BlipEffectsData : Freezable, IEquatable<BlipEffectsData> {

		public static readonly Func<BlipEffectsData, double?> AlphaModFixGet =
				ReflectionHelper.CreatePropertyGetDelegate<BlipEffectsData, double?>( nameof( AlphaModFix ) );

		public static readonly Action<BlipEffectsData, double?> AlphaModFixSet =
				ReflectionHelper.CreatePropertySetDelegate<BlipEffectsData, double?>( nameof( AlphaModFix ) );

		public double? alphaModFix;

		public double? AlphaModFix {
			get => alphaModFix;
			set => CachingHelper.SetField( this, ref alphaModFix, value );
		}

		public object Tag { get; set; }

		public bool Equals( BlipEffectsData other ) =>
				ReferenceEquals( this, other ) ||
				other != null && RuntimeHelper.EqualsApprox( AlphaModFix, other.AlphaModFix );

		public override bool Equals( object obj ) {
			if( !( obj is BlipEffectsData data ) ) {
				return false;
			}

			return Equals( data );
		}

		public override int GetHashCode() => AlphaModFix?.GetHashCode() ?? 0;
	}
}
