/*
 * Holds an RGB color as one packed integer and turns it into a ColorValue with alpha 1 and the
 * integer as its Rgb part. Transforms go to the base class and are replaced on Clone.
 */
using System.Collections.Generic;

namespace RalsaLin.DrawingML
{
	/// <summary>
	/// Specifies an RGB color so that red, green, and blue are hexadecimal digits from 00 to FF.
	/// </summary>
	internal sealed class RgbHexColorData : ColorData
	{
		#region Construction

		public RgbHexColorData(int value, IList<ColorTransformData> transforms)
			: base(transforms)
		{
			Value = value;
		}

		public RgbHexColorData(int value, params ColorTransformData[] transforms)
			: this(value, (IList<ColorTransformData>)transforms)
		{
		}
		#endregion

		#region Properties

		public int Value { get; }
		#endregion

		#region Overriden methods

		public override ColorDataType ColorType => ColorDataType.RgbHex;

		public override ColorDataName ColorName => ColorDataName.Custom;

		protected override ColorValue CreateValue(IColorContext context)
			=> new ColorValue { A = 1, Rgb = Value };

		protected override ColorData Clone(IList<ColorTransformData> transforms)
			=> new RgbHexColorData(Value, transforms);

		/// <summary>
		/// Only RGB-like and preset colors reach the base comparison; any other type is unequal.
		/// </summary>
		protected override bool EqualsData(ColorData other)
		{
			switch (other.ColorType)
			{
				case ColorDataType.Rgb:
				case ColorDataType.RgbHex:
				case ColorDataType.RgbPercent:
				case ColorDataType.Preset:
					return base.EqualsData(other);

				default:
					return false;
			}
		}

		/// <summary>
		/// Hashes by the standard color name matched to the ARGB computed with a null context, not
		/// by type, so the hash stays in line with the cross-type matches EqualsData allows.
		/// </summary>
		protected override int GetDataHashCode()
			=> (int)ColorContext.GetStandardColorName(CalculateValue(null).Argb);

		public override string ToString()
			=> $"{ColorType} Value = {Value}";
		#endregion
	}
}
