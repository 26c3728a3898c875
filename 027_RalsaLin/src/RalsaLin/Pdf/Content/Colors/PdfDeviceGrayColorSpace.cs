/*
 * DeviceGray color space as a single shared instance, with one colorant named Gray, an initial
 * value of 0, and no resource key or source. Conversion to RGB copies the adjusted gray level into
 * all three channels. The fill and stroke setters write one operand, using 0 for an initial value.
 */
namespace RalsaLin.Pdf.Content.Colors
{
    using Objects;
    using System;
    using System.Diagnostics;

    // A device-dependent color space in which colors are specified by a single value representing a shade
    // of gray. The corresponding Default value is [0.0]. This is the initial color space; see Section 8.6.2,
    // Initial Values for Color Spaces, for more information.
    internal sealed class PdfDeviceGrayColorSpace : PdfColorSpace
    {
        /// <summary>
        /// The only instance, since the constructor is private; PdfColorSpaces maps name to it.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDeviceGrayColorSpace Instance = new PdfDeviceGrayColorSpace();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly PdfName name = PdfEnum.GetName(PdfColorSpaceFamily.DeviceGray);

        #region Constructors

        private PdfDeviceGrayColorSpace() { }

        #endregion

        #region Data members

        internal override Boolean IsSingleton
        {
            [DebuggerStepThrough]
            get { return true; }
        }

        /// <summary>
        /// No resource key: reads give the default and writes are ignored.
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
            get { return PdfColorSpaceFamily.DeviceGray; }
        }

        internal override Boolean IsDeviceFamily
        {
            [DebuggerStepThrough]
            get { return true; }
        }

        public override int ColorantCount
        {
            [DebuggerStepThrough]
            get { return 1; }
        }

        /// <summary>
        /// Shared one-colorant initial value whose colorant reads 0.
        /// </summary>
        internal override PdfColorValue InitialValue
        {
            [DebuggerStepThrough]
            get { return PdfColorValueInitial.Colorants1; }
        }

        internal override PdfBasicObject NameOrArray
        {
            [DebuggerStepThrough]
            get { return name; }
        }

        internal override PdfBasicCollection Source
        {
            [DebuggerStepThrough]
            get { return null; }
        }

        #endregion

        #region Methods

        /// <summary>
        /// The colorant is run through AdjustColorant with the unit interval, then copied to red,
        /// green and blue; for example, 0.5 gives 0.5, 0.5, 0.5. Always returns true.
        /// </summary>
        internal override Boolean TryConvertToRgb(PdfColorValue value, out double red, out double green, out double blue)
        {
            ConvertToRgb(AdjustColorant(value[0], DoubleInterval.Unit), out red, out green, out blue);
            return true;
        }

        private static void ConvertToRgb(double gray, out double red, out double green, out double blue)
        {
            red = gray;
            green = gray;
            blue = gray;
        }

        /// <summary>
        /// Returns the same name for every index, with no range check.
        /// </summary>
        internal override String GetColorantName(int colorantIndex)
        {
            return "Gray";
        }

        /// <summary>
        /// An initial value writes 0 directly instead of reading its colorant; setSpace and
        /// setValue are unused.
        /// </summary>
        internal override void SetFillColor(IPdfContentContext context, Boolean setSpace, Boolean setValue, PdfColorValue value)
        {
            context.SetFillColor(value.IsInitial ? 0 : value[0]);
        }

        internal override void SetLineColor(IPdfContentContext context, Boolean setSpace, Boolean setValue, PdfColorValue value)
        {
            context.SetLineColor(value.IsInitial ? 0 : value[0]);
        }

        #endregion
    }
}
