/*
 * A color given as hue, saturation and luminance, plus a list of transforms handled by the
 * ColorData base. It produces a fully opaque value from its three components, and it can be
 * compared with colors of several other types through the base comparison.
 */
using System.Collections.Generic;
using System.Drawing;

namespace RalsaLin.DrawingML
{
	internal sealed class HslColorData : ColorData
	{
		public double Hue { get; }

		public double Sat { get; }

		public double Lum { get; }

		public override ColorDataType ColorType => ColorDataType.Hsl;

		public override ColorDataName ColorName => ColorDataName.Custom;

		public HslColorData(double hue, double sat, double lum, IList<ColorTransformData> transforms)
			: base(transforms)
		{
			Hue = hue;
			Sat = sat;
			Lum = lum;
		}

		protected override ColorValue CreateValue(IColorContext context)
		{
			// The context is not used; alpha is fixed at 1.0 and H, S and L are taken directly
			// from the fields.
			return new ColorValue
			{
				A = 1.0,
				H = Hue,
				S = Sat,
				L = Lum
			};
		}

		protected override ColorData Clone(IList<ColorTransformData> transforms)
		{
			// Keeps the same H, S and L values and swaps in only the given transform list.
			return new HslColorData(Hue, Sat, Lum, transforms);
		}

		protected override bool EqualsData(ColorData other)
		{
			int result;
			switch (other.ColorType)
			{
			default:
				// Color, Rgb, Hsl and Preset values go on to the base comparison; any other color
				// type is unequal at once.
				result = ((other.ColorType == ColorDataType.Preset) ? 1 : 0);
				break;
			case ColorDataType.Color:
			case ColorDataType.Rgb:
			case ColorDataType.Hsl:
				result = 1;
				break;
			}
			if (result != 0)
			{
				return base.EqualsData(other);
			}
			return false;
		}

		protected override int GetDataHashCode()
		{
			// The hash comes from the standard color name of the ARGB value computed with a null
			// context, rather than from the raw H, S and L fields.
			return (int)ColorContext.GetStandardColorName(CalculateValue(null).Argb);
		}

		public override string ToString()
		{
			// For hue 120, saturation 0.5 and luminance 0.25, this gives "Hsl Hue = 120, Sat =
			// 0.5, Lum = 0.25".
			return string.Format(null, "{0} Hue = {1}, Sat = {2}, Lum = {3}", ColorType, Hue, Sat, Lum);
		}
	}
}
