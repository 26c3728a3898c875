/*
 * DeviceCMYK color space as a single shared instance. It has four colorants named Cyan, Magenta,
 * Yellow and Black, an initial color of 0, 0, 0, 1, and no resource key or source object. It
 * offers two conversions to RGB: a double-precision one delegated to a separate converter, and a
 * byte one using a complement formula. The fill and stroke setters write four operands to the
 * content context, writing 0, 0, 0, 1 for an initial value.
 */
namespace RalsaLin.Pdf.Content.Colors
{
    using RalsaLin.Drawing;
    using Objects;
    using System;
    using System.Diagnostics;

    // A device-dependent color space in which colors are specified by cyan, magenta, yellow, and black color
    // components. The corresponding Default value is [0.0 0.0 0.0 1.0]. This is the initial color space; see
    // Section 8.6.2, Initial Values for Color Spaces, for more information.
    internal sealed class PdfDeviceCMYKColorSpace : PdfColorSpace
    {
        /// <summary>
        /// The only instance, since the constructor is private; PdfColorSpaces registers it under
        /// name.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDeviceCMYKColorSpace Instance = new PdfDeviceCMYKColorSpace();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly PdfName name = PdfEnum.GetName(PdfColorSpaceFamily.DeviceCMYK);

        #region Constructors

        private PdfDeviceCMYKColorSpace() { }

        #endregion

        #region Data members

        internal override Boolean IsSingleton
        {
            [DebuggerStepThrough]
            get { return true; }
        }

        /// <summary>
        /// Singleton device spaces have no resource key: the getter returns the default and
        /// assignments are dropped.
        /// </summary>
        internal override PdfResourceKey ResourceKey
        {
            [DebuggerStepThrough]
            get { return default(PdfResourceKey); }

            [DebuggerStepThrough]
            set { } // do nothing
        }

        public override PdfColorSpaceFamily Family
        {
            [DebuggerStepThrough]
            get { return PdfColorSpaceFamily.DeviceCMYK; }
        }

        internal override Boolean IsDeviceFamily
        {
            [DebuggerStepThrough]
            get { return true; }
        }

        public override int ColorantCount
        {
            [DebuggerStepThrough]
            get { return 4; }
        }

        /// <summary>
        /// Uses a private class instead of PdfColorValueInitial, because that class repeats one
        /// value for every colorant and cannot express 0, 0, 0, 1.
        /// </summary>
        internal override PdfColorValue InitialValue
        {
            [DebuggerStepThrough]
            get { return PdfColorValueInitialCMYK.Instance; }
        }

        internal override PdfBasicObject NameOrArray
        {
            [DebuggerStepThrough]
            get { return name; }
        }

        /// <summary>
        /// Null; NameOrArray supplies the bare name instead.
        /// </summary>
        internal override PdfBasicCollection Source
        {
            [DebuggerStepThrough]
            get { return null; }
        }

        #endregion

        #region Methods

        /// <summary>
        /// Initial CMYK color: index 3 reads 1 and every other index reads 0, including
        /// out-of-range ones.
        /// </summary>
        private sealed class PdfColorValueInitialCMYK : PdfColorValue
        {
            private PdfColorValueInitialCMYK() { }

            public override int ColorantCount { [DebuggerStepThrough] get { return 4; } }

            internal override Boolean IsInitial { [DebuggerStepThrough] get { return true; } }

            protected override double GetColorant(int colorantIndex)
            {
                return colorantIndex == 3 ? 1 : 0;
            }

            public static PdfColorValueInitialCMYK Instance = new PdfColorValueInitialCMYK();
        }

        /// <summary>
        /// Each colorant is passed through AdjustColorant with the unit interval before conversion,
        /// and the method always reports success.
        /// </summary>
        internal override Boolean TryConvertToRgb(PdfColorValue value, out double red, out double green, out double blue)
        {
            ConvertToRgb(
                AdjustColorant(value[0], DoubleInterval.Unit),
                AdjustColorant(value[1], DoubleInterval.Unit),
                AdjustColorant(value[2], DoubleInterval.Unit),
                AdjustColorant(value[3], DoubleInterval.Unit), out red, out green, out blue);

            return true;
        }

        internal override Boolean TryConvertToDeviceRgb(PdfColorValue value, out byte red, out byte green, out byte blue)
        {
            // The black colorant is added to each of cyan, magenta and yellow, the sum is capped
            // at 1, and then inverted. Example: cyan 0.2 with black 0.5 gives red 1 - 0.7 = 0.3,
            // while cyan 0.8 with black 0.5 caps at 1 and gives red 0.
            double blackCyan = AdjustColorant(value[3], DoubleInterval.Unit);
            red = Color.ToByte(1 - Math.Min(1, AdjustColorant(value[0], DoubleInterval.Unit) + blackCyan));
            green = Color.ToByte(1 - Math.Min(1, AdjustColorant(value[1], DoubleInterval.Unit) + blackCyan));
            blue = Color.ToByte(1 - Math.Min(1, AdjustColorant(value[2], DoubleInterval.Unit) + blackCyan));
            return true;
        }

        internal static void ConvertToRgb(double cyan, double magenta, double yellow, double black,
            out double red, out double green, out double blue)
        {
            AdobeCmykToRgbSamples.Convert(cyan, magenta, yellow, black, out red, out green, out blue);
        }

        /// <summary>
        /// Indexes outside 0 to 3 yield an empty string.
        /// </summary>
        internal override String GetColorantName(Int32 colorantIndex)
        {
            switch (colorantIndex)
            {
                case 0: return "Cyan";
                case 1: return "Magenta";
                case 2: return "Yellow";
                case 3: return "Black";
                default: return String.Empty;
            }
        }

        /// <summary>
        /// setSpace and setValue are not consulted; the four-operand overload is always used.
        /// </summary>
        internal override void SetFillColor(IPdfContentContext context, Boolean setSpace, Boolean setValue, PdfColorValue value)
        {
            if (value.IsInitial)
            {
                context.SetFillColor(0, 0, 0, 1);
            }
            else
            {
                context.SetFillColor(value[0], value[1], value[2], value[3]);
            }
        }

        internal override void SetLineColor(IPdfContentContext context, Boolean setSpace, Boolean setValue, PdfColorValue value)
        {
            if (value.IsInitial)
            {
                context.SetLineColor(0, 0, 0, 1);
            }
            else
            {
                context.SetLineColor(value[0], value[1], value[2], value[3]);
            }
        }

        #endregion
    }
}
