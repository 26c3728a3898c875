/*
 * Describes a colour as a base supplied by each subclass plus an ordered list of transforms. It
 * resolves the colour to a mutable ColorValue by creating the base from a context and applying
 * each transform in turn. AddTransforms returns new instances through the subclass Clone and never
 * modifies this object's list. Equality and hashing go through overridable members behind a sealed
 * object-level pair.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;

namespace RalsaLin.DrawingML {

	internal abstract class ColorData : IEquatable<ColorData> {

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		private readonly IList<ColorTransformData> transforms;

		public abstract ColorDataType ColorType { get; }

		public abstract ColorDataName ColorName { get; }

		protected abstract ColorData Clone( IList<ColorTransformData> currentTransforms );

		protected abstract ColorValue CreateValue( IColorContext context );

		protected ColorData( IList<ColorTransformData> transforms ) {
			// An empty list is stored as null so that colours with no transforms share one state,
			// which AddTransforms and EqualTransforms rely on.
			this.transforms = transforms?.Count == 0
					? null
					: transforms;
		}

		public IList<ColorTransformData> Transforms => transforms;

		public ColorValue CalculateValue( IColorContext context ) {
			// A null context falls back to ColorContext.Default.
			ColorValue value = CreateValue( context ?? ColorContext.Default );
			if( transforms != null ) {
				foreach( ColorTransformData transform in transforms ) {
					transform.Transform( value );
				}
			}

			return value;
		}

		public ColorData AddTransforms( IEnumerable<ColorTransformData> additionalTransforms ) {
			IList<ColorTransformData> clonedTransforms;
			if( transforms == null ) {
				// With no own transforms, a list argument is reused as is rather than copied, and
				// any other sequence is copied to an array; an empty sequence ends up null in the
				// constructor.
				if( additionalTransforms is IList<ColorTransformData> additionalTransformList ) {
					clonedTransforms = additionalTransformList;
				}
				else if( additionalTransforms != null ) {
					clonedTransforms = new List<ColorTransformData>( additionalTransforms ).ToArray();
				}
				else {
					return this;
				}
			}
			else if( additionalTransforms != null ) {
				var transformList = new List<ColorTransformData>( transforms );
				transformList.AddRange( additionalTransforms );
				clonedTransforms = transformList;
			}
			else {
				return this;
			}

			return Clone( clonedTransforms );
		}

		protected bool EqualTransforms( ColorData other ) {
			if( ReferenceEquals( transforms, other.transforms ) ) {
				return true;
			}

			// Order matters: the same transforms in a different order compare unequal.
			if( transforms == null || other.transforms == null || ( transforms.Count != other.transforms.Count ) ) {
				return false;
			}

			for( int i = 0; i < transforms.Count; i++ ) {
				if( !transforms[ i ].Equals( other.transforms[ i ] ) ) {
					return false;
				}
			}

			return true;
		}

		/// <summary>
		/// Default equality resolves both colours with the default context and compares them at
		/// byte precision through ColorValue.Equals.
		/// </summary>
		protected virtual bool EqualsData( ColorData other ) => CalculateValue( null ).Equals( other.CalculateValue( null ) );

		/// <summary>
		/// Scheme and system colours compare by name; a preset compares by its resolved colour, so it
		/// hashes by that colour's standard name, as hex, percent and HSL colours do.
		/// </summary>
		protected virtual int GetDataHashCode() => (int)( ColorType == ColorDataType.Preset ? ColorContext.GetStandardColorName( CalculateValue( null ).Argb ) : ColorName );

		public bool Equals( ColorData other ) {
			if( other == null ) {
				return false;
			}

			if( ReferenceEquals( this, other ) ) {
				return true;
			}

			return EqualsData( other );
		}

		public sealed override bool Equals( object obj ) => Equals( obj as ColorData );

		public sealed override int GetHashCode() => GetDataHashCode();
	}
}
