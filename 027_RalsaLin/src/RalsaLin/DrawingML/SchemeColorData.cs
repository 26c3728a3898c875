using System.Collections.Generic;

namespace RalsaLin.DrawingML
{
	/// <summary>
	/// Represents a color from the color scheme.
	/// </summary>
	internal sealed class SchemeColorData : ColorData
	{
		#region Construction

		public SchemeColorData(ColorDataName value, IList<ColorTransformData> transforms = null)
			: base(transforms)
		{
			Value = value;
		}
		#endregion

		#region Properties

		/// <summary>
		/// The name of a color from the color scheme. 
		/// None means that the element did not exist or no
		/// color is to be used.
		/// </summary>
		public ColorDataName Value { get; }

		#endregion

		#region Overriden methods

		public override ColorDataType ColorType => ColorDataType.Scheme;

		public override ColorDataName ColorName => Value;

		/// <summary>
		/// ThemeStyle reads the context's style colour; every other name is looked up in the theme.
		/// The result is resolved again with the same context, so the context must not be null
		/// here.
		/// </summary>
		protected override ColorValue CreateValue(IColorContext context)
			=> (Value == ColorDataName.ThemeStyle ? context.GetStyleColor() : context.GetThemeColor(Value)).CalculateValue(context);

		protected override ColorData Clone(IList<ColorTransformData> transforms)
			=> new SchemeColorData(Value, transforms);

		/// <summary>
		/// Equal only to another scheme colour with the same name and transforms; a scheme colour
		/// never equals an RGB colour of the same shade.
		/// </summary>
		protected override bool EqualsData(ColorData other)
		{
			if (other.ColorType != ColorDataType.Scheme)
				return false;

			return this.ColorName == other.ColorName && this.EqualTransforms(other);
		}

		public override string ToString()
			=> $"{ColorType} Value = {Value}";
		#endregion
	}
}
