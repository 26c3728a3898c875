/*
 * Represents a colour given as hue, saturation and luminance, with a list of transforms handed to
 * the base class. It turns these components into a fully opaque colour value. It also takes part
 * in equality with several other colour kinds.
 */
namespace RalsaLin.Office.DrawingML
{
    using System.Collections.Generic;

    internal sealed class HslColorData : ColorData
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="HslColorData"/> class.
        /// </summary>
        public HslColorData(double hue, double sat, double lum, IList<ColorTransformData> transforms) : base(transforms)
        {
            this.Hue = hue;
            this.Sat = sat;
            this.Lum = lum;
        }

        public double Hue { get; }

        public double Sat { get; }

        public double Lum { get; }

        public override ColorDataType ColorType => ColorDataType.Hsl;

        public override ColorDataName ColorName => ColorDataName.Custom;

        /// <summary>
        /// The colour context is not consulted: the value always has alpha 1 and copies the three
        /// stored components unchanged.
        /// </summary>
        protected override ColorValue CreateValue(IColorContext? context)
        {
            var color = new ColorValue();
            color.A = 1;
            color.H = this.Hue;
            color.S = this.Sat;
            color.L = this.Lum;
            return color;
        }

        /// <summary>
        /// Keeps the same three components and swaps in the given transform list.
        /// </summary>
        protected override ColorData Clone(IList<ColorTransformData> transforms) => new HslColorData(this.Hue, this.Sat, this.Lum, transforms);

        /// <summary>
        /// HSL data is compared through the base logic only against standard, scRGB, sRGB, HSL and
        /// preset colours; any other kind is never equal here.
        /// </summary>
        protected override bool EqualsData(ColorData other)
        {
            switch (other.ColorType)
            {
                case ColorDataType.Standard:
                case ColorDataType.Scrgb:
                case ColorDataType.Srgb:
                case ColorDataType.Hsl:
                case ColorDataType.Preset:
                    return base.EqualsData(other);

                default:
                    return false;
            }
        }

        /// <summary>
        /// Hashes by the standard colour name of the ARGB computed without a context, not by the
        /// raw components. An HSL colour and a colour of another kind that resolve to the same name
        /// therefore share a hash, in step with the cross-kind equality above.
        /// </summary>
        protected override int GetDataHashCode() => (int)ColorContext.GetStandardColorName(this.CalculateValue(null).Argb);

        public override string ToString() => string.Format(null, "{0} Hue = {1}, Sat = {2}, Lum = {3}", this.ColorType, this.Hue, this.Sat, this.Lum);
    }
}
