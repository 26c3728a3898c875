using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Office.Pdf.Content.Colors;
using RalsaLin.Office.Pdf.Content.Patterns;
using RalsaLin.Office.Pdf.Objects;
using Drawing = RalsaLin.Office.Drawing;

namespace RalsaLin.Office.Pdf.Content
{
    /// <summary>Specifies a color with an arbitrary color space.</summary>
    internal struct PdfColor : IEquatable<PdfColor>
    {
        #region Static members

        /// <summary>Creates an instance that defines a color with device gray color space.</summary>
        /// <param name="gray">Specifies the value from 0.0 to 1.0 inclusive (0.0 = black, 1.0 = white).</param>
        /// <returns>An instance that defines a color with device gray color space.</returns>
        public static PdfColor FromGray(double gray) => new PdfColor(PdfDeviceGrayColorSpace.Instance, new PdfColorValue1(PdfNumber.Verify(gray)));

        /// <summary>Creates an instance that defines a color with device RGB color space.</summary>
        /// <param name="red">Specifies RED from 0.0 to 1.0 inclusive.</param>
        /// <param name="green">Specifies GREEN from 0.0 to 1.0 inclusive.</param>
        /// <param name="blue">Specifies BLUE from 0.0 to 1.0 inclusive.</param>
        /// <returns>An instance that defines a color with device RGB color space.</returns>
        public static PdfColor FromRgb(double red, double green, double blue) => new PdfColor(PdfDeviceRGBColorSpace.Instance, new PdfColorValue3(PdfNumber.Verify(red), PdfNumber.Verify(green), PdfNumber.Verify(blue)));

        /// <summary>Creates an instance that defines a color with device CMYK color space.</summary>
        /// <param name="cyan">Specifies CYAN from 0.0 to 1.0 inclusive.</param>
        /// <param name="magenta">Specifies MAGENTA from 0.0 to 1.0 inclusive.</param>
        /// <param name="yellow">Specifies YELLOW from 0.0 to 1.0 inclusive.</param>
        /// <param name="black">Specifies BLACK from 0.0 to 1.0 inclusive.</param>
        /// <returns>An instance that defines a color with device CMYK color space.</returns>
        public static PdfColor FromCmyk(double cyan, double magenta, double yellow, double black) => new PdfColor(PdfDeviceCMYKColorSpace.Instance, new PdfColorValue4(PdfNumber.Verify(cyan), PdfNumber.Verify(magenta), PdfNumber.Verify(yellow), PdfNumber.Verify(black)));

        /// <summary>Creates an instance that defines a color with "<see cref="PdfColorSpace.Pattern"/>" color space.</summary>
        /// <param name="pattern">A colored pattern.</param>
        /// <returns>An instance that defines a color with "<see cref="PdfColorSpace.Pattern"/>" color space.</returns>
        /// <exception cref="ArgumentNullException"><paramref name="pattern"/> is <see langword="null"/>.</exception>
        /// <exception cref="ArgumentException"><paramref name="pattern"/> is uncolored.</exception>
        public static PdfColor FromPattern(PdfPattern pattern) => new PdfColor(PdfColorSpace.Pattern, PdfColorValue.Create(null, VerifyPattern(pattern, isColored: true), false));

        /// <summary>
        /// Creates an instance that defines a color with "<see cref="PdfColorSpace.Pattern"/>" color space with optional underlying color space. 
        /// </summary>
        /// <param name="space">The underlying color space.</param>
        /// <param name="pattern">An uncolored pattern.</param>
        /// <param name="colorants">
        /// If <paramref name="space"/> is specified, specifies color component values in the underlying color space;
        /// otherwise, no element should be specified.
        /// </param>
        /// <returns>
        /// An instance that defines a color with "<see cref="PdfColorSpace.Pattern"/>" color space with optional underlying color space.
        /// </returns>
        /// <exception cref="ArgumentNullException">
        /// <para><paramref name="space"/> is <see langword="null"/>.</para>
        /// <para>-or-</para>
        /// <para><paramref name="pattern"/> is <see langword="null"/>.</para>
        /// <para>-or-</para>
        /// <para><paramref name="colorants"/> is <see langword="null"/>.</para>
        /// </exception>
        /// <exception cref="ArgumentException">
        /// <para>The number of <paramref name="colorants"/> does not match with the underlying color space count.</para>
        /// <para>-or-</para>
        /// <para>
        /// An element in <paramref name="colorants"/> is not a real number, -infinity, or infinity, or it is out of range that 
        /// <paramref name="space"/> defines.
        /// </para>
        /// <para>-or-</para>
        /// <para><paramref name="pattern"/> is colored and <paramref name="colorants"/> is not empty.</para>
        /// </exception>
        public static PdfColor FromPattern(PdfColorSpace space, PdfPattern pattern, params double[] colorants) => new PdfColor(VerifySpace(space, colorants.Length, pattern, nameof(colorants)), PdfColorValue.Create(space.ColorantCount > 0 ? VerifyColorants(colorants) : null, VerifyPattern(pattern, colorants.Length == 0), true));

        #endregion
        #region Instance Members

        /// <summary>
        /// A default instance has null fields; Space and Value then fall back to device gray and
        /// its initial value.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfColorSpace space;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfColorValue value;

        /// <summary>Initializes a new instance of the <see cref="PdfColor"/> structure with the specified color space and colorant.</summary>
        /// <param name="space">
        /// Specifies the underlying color space. <paramref name="colorant"/> specifies a color component value in this space and it will
        /// be linearly interpreted with this color space.
        /// </param>
        /// <param name="colorant">Specifies a color component value to produce this instance.</param>
        /// <exception cref="ArgumentNullException">
        /// <para><paramref name="space"/> is <see langword="null"/>.</para>
        /// </exception>
        /// <exception cref="ArgumentOutOfRangeException">
        /// <para><paramref name="colorant"/> is out of range that <paramref name="space"/> defines.</para>
        /// </exception>
        /// <exception cref="ArgumentException">
        /// <paramref name="colorant"/> is not a real number, -infinity, or infinity.
        /// </exception>
        public PdfColor(PdfColorSpace space, double colorant) : this(VerifySpace(space, 1, null, nameof(colorant)), new PdfColorValue1(PdfNumber.Verify(colorant))) { }
        /// <summary>Initializes a new instance of the <see cref="PdfColor"/> structure with the specified color space and colorants.</summary>
        /// <param name="space">
        /// Specifies the underlying color space. <paramref name="colorantN"/> specifies a color component value in this space and it will 
        /// be linearly interpreted with this color space.
        /// </param>
        /// <param name="colorant1">Specifies a color component value to produce this instance.</param>
        /// <param name="colorant2">Specifies a color component value to produce this instance.</param>
        /// <param name="colorant3">Specifies a color component value to produce this instance.</param>
        /// <exception cref="ArgumentNullException">
        /// <para><paramref name="space"/> is <see langword="null"/>.</para>
        /// </exception>
        /// <exception cref="ArgumentOutOfRangeException">
        /// <para><paramref name="colorant1"/> is out of range that <paramref name="space"/> defines.</para>
        /// <para>-or-</para>
        /// <para><paramref name="colorant2"/> is out of range that <paramref name="space"/> defines.</para>
        /// <para>-or-</para>
        /// <para><paramref name="colorant3"/> is out of range that <paramref name="space"/> defines.</para>
        /// </exception>
        /// <exception cref="ArgumentException">
        /// <para>The total of <paramref name="space"/>'s component count is not 3.</para>
        /// <para>-or-</para>
        /// <para><paramref name="colorant1"/> is not a real number, -infinity, or infinity.</para>
        /// <para>-or-</para>
        /// <para><paramref name="colorant2"/> is not a real number, -infinity, or infinity.</para>
        /// <para>-or-</para>
        /// <para><paramref name="colorant3"/> is not a real number, -infinity, or infinity.</para>
        /// </exception>
        public PdfColor(PdfColorSpace space, double colorant1, double colorant2, double colorant3) : this(VerifySpace(space, 3), new PdfColorValue3(PdfNumber.Verify(colorant1), PdfNumber.Verify(colorant2), PdfNumber.Verify(colorant3))) { }
        /// <summary>Initializes a new instance of the <see cref="PdfColor"/> structure with the specified color space and colorants.</summary>
        /// <param name="space">
        /// Specifies the underlying color space. <paramref name="colorantN"/> specifies a color component value in this space and it will 
        /// be linearly interpreted with this color space.
        /// </param>
        /// <param name="colorant1">Specifies a color component value to produce this instance.</param>
        /// <param name="colorant2">Specifies a color component value to produce this instance.</param>
        /// <param name="colorant3">Specifies a color component value to produce this instance.</param>
        /// <param name="colorant4">Specifies a color component value to produce this instance.</param>
        /// <exception cref="ArgumentNullException">
        /// <para><paramref name="space"/> is <see langword="null"/>.</para>
        /// </exception>
        /// <exception cref="ArgumentOutOfRangeException">
        /// <para><paramref name="colorant1"/> is out of range that <paramref name="space"/> defines.</para>
        /// <para>-or-</para>
        /// <para><paramref name="colorant2"/> is out of range that <paramref name="space"/> defines.</para>
        /// <para>-or-</para>
        /// <para><paramref name="colorant3"/> is out of range that <paramref name="space"/> defines.</para>
        /// <para>-or-</para>
        /// <para><paramref name="colorant4"/> is out of range that <paramref name="space"/> defines.</para>
        /// </exception>
        /// <exception cref="ArgumentException">
        /// <para>The total of <paramref name="space"/>'s component count is not 4.</para>
        /// <para>-or-</para>
        /// <para><paramref name="colorant1"/> is not a real number, -infinity, or infinity.</para>
        /// <para>-or-</para>
        /// <para><paramref name="colorant2"/> is not a real number, -infinity, or infinity.</para>
        /// <para>-or-</para>
        /// <para><paramref name="colorant3"/> is not a real number, -infinity, or infinity.</para>
        /// <para>-or-</para>
        /// <para><paramref name="colorant4"/> is not a real number, -infinity, or infinity.</para>
        /// </exception>
        public PdfColor(PdfColorSpace space, double colorant1, double colorant2, double colorant3, double colorant4) : this(VerifySpace(space, 4), new PdfColorValue4(PdfNumber.Verify(colorant1), PdfNumber.Verify(colorant2), PdfNumber.Verify(colorant3), PdfNumber.Verify(colorant4))) { }
        /// <summary>Initializes a new instance of the <see cref="PdfColor"/> structure with the specified color space and colorants.</summary>
        /// <param name="space">
        /// Specifies the underlying color space. <paramref name="colorants"/> specifies color component values in this space and they will 
        /// be linearly interpreted with this color space.
        /// </param>
        /// <param name="colorants">Specifies color component values to produce this instance.</param>
        /// <exception cref="ArgumentNullException">
        /// <para><paramref name="space"/> is <see langword="null"/>.</para>
        /// <para>-or-</para>
        /// <para><paramref name="colorants"/> is <see langword="null"/>.</para>
        /// </exception>
        /// <exception cref="ArgumentOutOfRangeException">
        /// An element in <paramref name="colorants"/> is not a real number, -infinity, or infinity, or it is out of range that 
        /// <paramref name="space"/> defines.
        /// </exception>
        /// <exception cref="ArgumentException">
        /// <para>The number of <paramref name="colorants"/> does not match with <paramref name="space"/>'s component count.</para>
        /// </exception>
        public PdfColor(PdfColorSpace space, params double[] colorants) : this(VerifySpace(space, colorants.Length, null, nameof(colorants)), PdfColorValue.Create(VerifyColorants(colorants), null, true)) { }

        /// <summary>
        /// Takes space and value as given without checks; callers must pass a value that matches
        /// the space.
        /// </summary>
        internal PdfColor(PdfColorSpace space, PdfColorValue value)
        {
            this.space = space;
            this.value = value;
        }

        /// <summary>
        /// Without a pattern the space must not be a Pattern space; with one it must be. The
        /// colorant count must equal the space's count in both cases.
        /// </summary>
        private static PdfColorSpace VerifySpace(PdfColorSpace space, int colorantCount, PdfPattern pattern = null, string paramName = null)
        {
            if (space == null) throw new ArgumentNullException(nameof(space));
            if (pattern == null)
            {
                if (space.Family == PdfColorSpaceFamily.Pattern) throw new ArgumentException(Messages.InvalidColorSpaceCantBe(PdfColorSpaceFamily.Pattern), nameof(space));
            }
            else if (space.Family != PdfColorSpaceFamily.Pattern) throw new ArgumentException(Messages.InvalidColorSpaceMustBe(space.Family, PdfColorSpaceFamily.Pattern));
            if (colorantCount != space.ColorantCount) throw new ArgumentException(Messages.InvalidColorantCount(colorantCount, space), paramName);
            return space;
        }
        /// <summary>
        /// Checks each component through PdfNumber.Verify and returns the same array, not a copy.
        /// </summary>
        private static double[] VerifyColorants(double[] colorants)
        {
            if (colorants == null) throw new ArgumentNullException(nameof(colorants));
            Array.ForEach(colorants, c => PdfNumber.Verify(c));
            return colorants;
        }
        /// <summary>
        /// With isColored true the pattern must be colored; with false it must be uncolored.
        /// </summary>
        private static PdfPattern VerifyPattern(PdfPattern pattern, bool isColored)
        {
            if (pattern == null) throw new ArgumentNullException(nameof(pattern));
            if (isColored)
            {
                if (!pattern.IsColored) throw new ArgumentException("The pattern is uncolored.", nameof(pattern));
            }
            else if (pattern.IsColored) throw new ArgumentException("The pattern is colored.", nameof(pattern));
            return pattern;
        }

        /// <summary>Gets the color space of this color.</summary>
        public PdfColorSpace Space => space ?? PdfDeviceGrayColorSpace.Instance;

        /// <summary>
        /// Falls back to the space's initial value, so a default instance reads as its initial gray
        /// value.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfColorValue Value => value ?? Space.InitialValue;

        /// <summary>Gets the color component value at the specified index.</summary>
        /// <param name="colorantIndex">The zero-based index of the color component.</param>
        public double this[int colorantIndex]
        {
            get
            {
                var colorValue = Value;
                // The check uses the value's count, while the message shows the range from the
                // space's count.
                if (colorantIndex < 0 || colorantIndex >= colorValue.ColorantCount) throw new ArgumentOutOfRangeException(Messages.ArgumentOutOfRange(0, Space.ColorantCount - 1));
                return colorValue[colorantIndex];
            }
        }

        /// <summary>Gets the pattern of this color.</summary>
        public PdfPattern Pattern => Value.Pattern;

        /// <summary>Tries to convert this color to RGB components.</summary>
        public bool TryGetRgb(out double red, out double green, out double blue) => Space.TryConvertToRgb(Value, out red, out green, out blue);

        internal bool TryGetDeviceRgb(out byte red, out byte green, out byte blue) => Space.TryConvertToDeviceRgb(Value, out red, out green, out blue);

        /// <summary>
        /// Named standard colors print by name; any other color prints from its space and value.
        /// </summary>
        public override string ToString() => PdfColors.GetName(this) ?? Space.ToStringValue(Value);

        /// <summary>
        /// Spaces compare by reference, so equal colors must use the same space instance, as the
        /// shared device instances do.
        /// </summary>
        public bool Equals(PdfColor other) => ReferenceEquals(Space, other.Space) && Value.Equals(other.Value);

        public override bool Equals(object obj) => obj is PdfColor other && Equals(other);

        /// <summary>
        /// Uses Space and Value, not the raw fields, so a default instance hashes the same as an
        /// equal explicit black.
        /// </summary>
        public override int GetHashCode() => HashCode.Combine(Space.GetHashCode(), Value.GetHashCode());

        internal PdfColor CloneIfNeeded(IPdfDocumentProvider documentProvider)
        {
            var colorSpace = Space;
            // Device spaces belong to no document, so such a color is returned unchanged.
            if (colorSpace.IsDeviceFamily) return this;
            var document = documentProvider.Document;
            // The space and the value are each cloned for the target document when needed.
            return new PdfColor(colorSpace.CloneIfNeeded(document), Value.CloneIfNeeded(document));
        }

        /// <summary>
        /// Both references are replaced by clones made in the same context.
        /// </summary>
        internal static void Clone(ref PdfColorSpace space, ref PdfColorValue value, PdfCloneContext context)
        {
            space = space.Clone(context);
            value = value.Clone(context);
        }

        /// <summary>
        /// Only gray, RGB and CMYK are mapped; other spaces give the default color, which reads as
        /// device-gray black.
        /// </summary>
        internal static PdfColor FromDrawingColor(Drawing.Color color)
        {
            PdfColorValue colorValue;
            switch (color.Space.SpaceType)
            {
                case Drawing.ColorSpaceType.Gray:
                    // Reuses the stored value when there is one; otherwise the components are read
                    // and checked again.
                    return color.TryGetValue(out colorValue) ? new PdfColor(PdfDeviceGrayColorSpace.Instance, colorValue) : FromGray(color[0]);
                case Drawing.ColorSpaceType.Rgb:
                    return color.TryGetValue(out colorValue) ? new PdfColor(PdfDeviceRGBColorSpace.Instance, colorValue) : FromRgb(color[0], color[1], color[2]);
                case Drawing.ColorSpaceType.Cmyk:
                    return color.TryGetValue(out colorValue) ? new PdfColor(PdfDeviceCMYKColorSpace.Instance, colorValue) : FromCmyk(color[0], color[1], color[2], color[3]);
                default:
                    return default;
            }
        }

        internal Drawing.Color ToDrawingColor(double opacity)
        {
            switch (Space.Family)
            {
                case PdfColorSpaceFamily.DeviceGray:
                    return new Drawing.Color(Drawing.ColorSpace.Gray, opacity, Value);
                case PdfColorSpaceFamily.DeviceRGB:
                    return new Drawing.Color(Drawing.ColorSpace.Rgb, opacity, Value);
                case PdfColorSpaceFamily.DeviceCMYK:
                    return new Drawing.Color(Drawing.ColorSpace.Cmyk, opacity, Value);
                default:
                    // Non-device spaces become gray with no components.
                    return new Drawing.Color(Drawing.ColorSpace.Gray, opacity, (IList<double>)null);
            }
        }

        /// <summary>
        /// The space is picked from the component count alone: 1 is gray, 3 RGB, 4 CMYK; empty,
        /// null or any other count gives null.
        /// </summary>
        internal static PdfColor? FromArray(PdfArray array)
        {
            if (array == null || array.Count == 0) return null;
            PdfColorSpace colorSpace;
            switch (array.Count)
            {
                case 1:
                    colorSpace = PdfDeviceGrayColorSpace.Instance;
                    break;
                case 3:
                    colorSpace = PdfDeviceRGBColorSpace.Instance;
                    break;
                case 4:
                    colorSpace = PdfDeviceCMYKColorSpace.Instance;
                    break;
                default:
                    return null;
            }
            // Reuses a number collection already attached to the array, so both share one view of
            // its entries.
            return new PdfColor(colorSpace, PdfColorValue.Create(array.AttachedObject as PdfNumberCollection ?? new PdfNumberCollection(array, null), null, false));
        }

        /// <summary>
        /// Only device spaces can be written as a plain number array; e.g. RGB(1, 0, 0) becomes [1
        /// 0 0].
        /// </summary>
        internal PdfArray ToArray()
        {
            if (!Space.IsDeviceFamily) throw new ArgumentException("Color's space is not device color space (PdfColorSpace.DeviceGray, PdfColorSpace.DeviceRGB, or PdfColorSpace.DeviceCMYK).");
            var colorValue = Value;
            var array = PdfArray.Create(colorValue.ColorantCount);
            for (int i = 0; i < colorValue.ColorantCount; i++) array.Add(PdfNumber.Create(colorValue[i]));
            return array;
        }

        public static bool operator ==(PdfColor first, PdfColor second) => first.Equals(second);

        public static bool operator !=(PdfColor first, PdfColor second) => !(first == second);

        #endregion
    }
}
