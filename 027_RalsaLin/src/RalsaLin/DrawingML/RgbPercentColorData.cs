/*
 * Holds an RGB color as three separate doubles and builds a ColorValue from them with alpha 1.
 * Transforms pass to the base class, Clone reuses the components with new transforms, and equality
 * and hashing follow the same pattern as the hex form.
 */
using System.Collections.Generic;

namespace RalsaLin.DrawingML
{
	/// <summary>
	/// Specifies an RGB color model that is based on percentages. 
	/// Red, green, and blue are ST_Percentage values from 0% to 100%
	/// </summary>
	internal sealed class RgbPercentColorData : ColorData
	{
		#region Construction

		public RgbPercentColorData(double r, double g, double b, IList<ColorTransformData> transforms)
			: base(transforms)
		{
			R = r;
			G = g;
			B = b;
		}
		#endregion

		#region Properties

		public double R { get; }

		public double G { get; }

		public double B { get; }
		#endregion

		#region Overriden methods

		public override ColorDataType ColorType => ColorDataType.RgbPercent;

		public override ColorDataName ColorName => ColorDataName.Custom;

		/// <summary>
		/// The context is not used; each component is copied as it is, with no scaling.
		/// </summary>
		protected override ColorValue CreateValue(IColorContext context)
			=> new ColorValue { A = 1, R = R, G = G, B = B };

		protected override ColorData Clone(IList<ColorTransformData> transforms)
			=> new RgbPercentColorData(R, G, B, transforms);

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
		/// The hash is the standard color name matched to the computed ARGB, so any colors that map
		/// to the same name share a hash.
		/// </summary>
		protected override int GetDataHashCode()
			=> (int)ColorContext.GetStandardColorName(CalculateValue(null).Argb);

		public override string ToString()
			=> $"{ColorType} R = {R}, G = {G}, B = {B}";
		#endregion
	}
}
