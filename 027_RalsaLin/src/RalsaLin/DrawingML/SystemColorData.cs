using System.Collections.Generic;

namespace RalsaLin.DrawingML
{
	/// <summary>
	/// Specifies predetermine operating system color with user-customizable display elements.
	/// </summary>
	internal sealed class SystemColorData : ColorData
	{
		#region Construction

		/// <summary>
		/// LastColor is only carried along by Clone and printed by ToString; resolving and equality
		/// ignore it.
		/// </summary>
		public SystemColorData(ColorDataName value, int? lastColor = null, IList<ColorTransformData> transforms = null)
			: base(transforms)
		{
			Value = value;
			LastColor = lastColor;
		}
		#endregion

		#region Properties

		public ColorDataName Value { get; }

		/// <summary>
		/// Last cached color for this entity, based on
		/// the current color scheme for the ColorDataSet.
		/// </summary>
		public int? LastColor { get; }
		#endregion

		#region Overriden methods

		public override ColorDataType ColorType => ColorDataType.System;

		public override ColorDataName ColorName => Value;

		/// <summary>
		/// Resolves from the system colour table by name alone; the context and LastColor are
		/// ignored.
		/// </summary>
		protected override ColorValue CreateValue(IColorContext context)
			=> new ColorValue { Argb = ColorContext.GetSystemColorArgb(Value) };

		protected override ColorData Clone(IList<ColorTransformData> transforms)
			=> new SystemColorData(this.Value, this.LastColor, transforms);

		/// <summary>
		/// Equal only to another system colour with the same name and transforms; LastColor takes
		/// no part.
		/// </summary>
		protected override bool EqualsData(ColorData other)
		{
			if (other.ColorType != ColorDataType.System)
				return false;

			return this.ColorName == other.ColorName && this.EqualTransforms(other);
		}

		public override string ToString()
			=> $"{ColorType} Value = {Value}, LastColor = {LastColor}";
		#endregion
	}
}
