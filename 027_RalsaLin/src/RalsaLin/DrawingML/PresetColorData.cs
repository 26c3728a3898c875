/*
 * Models a color chosen by preset name. Its ARGB comes from the standard color table through
 * ColorContext, the transforms are handed to the base class, and cloning keeps the name while
 * swapping in new transforms.
 */
using System.Collections.Generic;

namespace RalsaLin.DrawingML
{
	/// <summary>
	/// Represents a preset color.
	/// </summary>
	internal sealed class PresetColorData : ColorData
	{
		#region Construction

		public PresetColorData(ColorDataName value, IList<ColorTransformData> transforms = null)
			: base(transforms)
		{
			Value = value;
		}
		#endregion

		#region Properties

		/// <summary>
		/// Name of the preset color.
		/// </summary>
		public ColorDataName Value { get; }

		#endregion

		#region Overriden methods

		public override ColorDataType ColorType => ColorDataType.Preset;

		public override ColorDataName ColorName => Value;

		/// <summary>
		/// The context is ignored, so the name alone fixes the ARGB.
		/// </summary>
		protected override ColorValue CreateValue(IColorContext context)
			=> new ColorValue { Argb = ColorContext.GetStandardColorArgb(Value) };

		protected override ColorData Clone(IList<ColorTransformData> transforms)
			=> new PresetColorData(Value, transforms);

		/// <summary>
		/// A preset can match Rgb, RgbHex or RgbPercent data, because the base comparison decides
		/// for all of these; other types such as Scheme or System never match.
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

		public override string ToString()
			=> $"{ColorType} Value = {Value}";
		#endregion
	}
}
