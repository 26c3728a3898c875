/*
 * Describes a fill by a single ColorData, exposed through a property and through prebuilt getter
 * and setter delegates, with equality that compares the colors structurally rather than by
 * reference.
 */
using System;
using System.Diagnostics;
using System.Reflection;

using RalsaLin.Caching;

namespace RalsaLin.DrawingML
{
	/// <summary>
	/// Solid fill.
	/// </summary>
	[Obfuscation]
	internal sealed class SolidFillFormatData : FillFormatData, IEquatable<SolidFillFormatData>
	{
		#region Private fields

		/// <summary>
		/// Strictly typed color.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private ColorData color;
		#endregion

		#region Reflection accelerators

		/// <summary>
		/// Strictly typed accelerator to the <see cref="Color"/> property getter.
		/// </summary>
		public static readonly Func<SolidFillFormatData, ColorData> ColorGet
			= ReflectionHelper.CreatePropertyGetDelegate<SolidFillFormatData, ColorData>(nameof(Color));

		/// <summary>
		/// Strictly typed accelerator to the <see cref="Color"/> property setter.
		/// </summary>
		public static readonly Action<SolidFillFormatData, ColorData> ColorSet
			= ReflectionHelper.CreatePropertySetDelegate<SolidFillFormatData, ColorData>(nameof(Color));

		#endregion

		#region Properties

		public override FillFormatDataType FillDataType => FillFormatDataType.Solid;

		public ColorData Color
		{
			get => this.color;
			set => this.SetField(ref this.color, value);
		}
		#endregion

		#region Public methods

		/// <summary>
		/// A fill of any other type casts to null here and so compares unequal.
		/// </summary>
		public override bool Equals(FillFormatData other) => this.Equals(other as SolidFillFormatData);

		/// <summary>
		/// Reference identity returns at once, a null argument is unequal, and otherwise only the
		/// two colors are compared through StructuralEquals.
		/// </summary>
		public bool Equals(SolidFillFormatData other)
		{
			if ((object)this == other)
				return true;

			if (other == null)
				return false;

			return RuntimeHelper.StructuralEquals(this.color, other.color);
		}

		/// <summary>
		/// The fill type joins the hash, so a solid fill whose color is null (hashed as 0) still
		/// gets a type-specific value.
		/// </summary>
		public override int GetHashCode() => HashCode.Combine(this.FillDataType.GetHashCode(), this.color?.GetHashCode() ?? 0);
		#endregion
	}
}
