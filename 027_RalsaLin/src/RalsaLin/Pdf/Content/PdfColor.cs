using RalsaLin.Drawing;
using RalsaLin.Pdf.Content.Colors;
using RalsaLin.Pdf.Content.Patterns;
using RalsaLin.Pdf.Objects;
using System;
using System.Diagnostics;
using System.Linq;

namespace RalsaLin.Pdf.Content
{
	/// <summary>
	/// Colour made of a space and a value; a default instance reads as device gray with that
	/// space's initial value, since both fields fall back when null.
	/// </summary>
	internal struct PdfColor : IEquatable<PdfColor>
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly PdfColorSpace? space;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly PdfColorValue? value;

		/// <summary>
		/// Creates the <see cref="PdfColor"/> using <see cref="PdfDeviceGrayColorSpace.Instance"/> space and passed gray colorant.
		/// </summary>
		/// <param name="gray">The gray colorant.</param>
		/// <returns>A color with passed gray colorant.</returns>
		public static PdfColor FromGray(double gray) => new PdfColor(PdfDeviceGrayColorSpace.Instance, new PdfColorValue1(PdfNumber.Verify(gray)));

		/// <summary>
		/// Creates the <see cref="PdfColor"/> using <see cref="PdfDeviceRGBColorSpace.Instance"/> space and passed color's components.
		/// </summary>
		/// <param name="red">The red component.</param>
		/// <param name="green">The green component.</param>
		/// <param name="blue">The blue component.</param>
		/// <returns>A color with passed RGB component.</returns>
		public static PdfColor FromRgb(double red, double green, double blue) => new PdfColor(PdfDeviceRGBColorSpace.Instance, new PdfColorValue3(PdfNumber.Verify(red), PdfNumber.Verify(green), PdfNumber.Verify(blue)));

		/// <summary>
		/// Creates the <see cref="PdfColor"/> using <see cref="PdfDeviceCMYKColorSpace.Instance"/> space and passed color's components.
		/// </summary>
		/// <param name="cyan">The cyan component.</param>
		/// <param name="magenta">The magenta component.</param>
		/// <param name="yellow">The yellow component.</param>
		/// <param name="black">The black component.</param>
		/// <returns>A color with passed CMYK component.</returns>
		public static PdfColor FromCmyk(double cyan, double magenta, double yellow, double black) => new PdfColor(PdfDeviceCMYKColorSpace.Instance, new PdfColorValue4(PdfNumber.Verify(cyan), PdfNumber.Verify(magenta), PdfNumber.Verify(yellow), PdfNumber.Verify(black)));

		/// <summary>
		/// Creates the <see cref="PdfColor"/> using <see cref="PdfColorSpace.Pattern"/> space and passed colored pattern.
		/// </summary>
		/// <param name="pattern">The colored pattern.</param>
		/// <returns>A color with colored pattern.</returns>
		public static PdfColor FromPattern(PdfPattern pattern) => new PdfColor(PdfColorSpace.Pattern, PdfColorValue.Create(null, VerifyPattern(pattern, true), false));

		/// <summary>
		/// Creates the <see cref="PdfColor"/> using the passed <see cref="PdfColorSpace.Pattern"/> and passed uncolored pattern and it's optional colorants.
		/// </summary>
		/// <param name="space">The base space of the uncolored pattern. Should have pattern space.</param>
		/// <param name="pattern">The uncolored pattern.</param>
		/// <param name="colorants">Any optional colorants of the uncolored pattern.</param>
		/// <returns>A color with uncolored pattern and it's colorants.</returns>
		public static PdfColor FromPattern(PdfColorSpace space, PdfPattern pattern, params double[] colorants) => new PdfColor(VerifySpace(space, colorants.Length, pattern, nameof(colorants)),
			PdfColorValue.Create(space.ColorantCount > 0 ? VerifyColorants(colorants) : null, VerifyPattern(pattern, colorants.Length == 0), true));

		/// <summary>
		/// Creates the <see cref="PdfColor"/> using <see cref="PdfColorSpace"/> and passed single colorant.
		/// </summary>
		/// <param name="space">The color's space.</param>
		/// <param name="colorant">The single colorant.</param>
		public PdfColor(PdfColorSpace space, double colorant) : this(VerifySpace(space, 1, null, nameof(colorant)), new PdfColorValue1(PdfNumber.Verify(colorant))) { }

		/// <summary>
		/// Creates the <see cref="PdfColor"/> using <see cref="PdfColorSpace"/> and passed color's components.
		/// </summary>
		/// <param name="space">The color's space.</param>
		/// <param name="colorant1">The first colorant.</param>
		/// <param name="colorant2">The second colorant.</param>
		/// <param name="colorant3">The third colorant.</param>
		public PdfColor(PdfColorSpace space, double colorant1, double colorant2, double colorant3) : this(VerifySpace(space, 3), new PdfColorValue3(PdfNumber.Verify(colorant1), PdfNumber.Verify(colorant2), PdfNumber.Verify(colorant3))) { }

		/// <summary>
		/// Creates the <see cref="PdfColor"/> using <see cref="PdfColorSpace"/> and passed color's components.
		/// </summary>
		/// <param name="space">The color's space.</param>
		/// <param name="colorant1">The first colorant.</param>
		/// <param name="colorant2">The second colorant.</param>
		/// <param name="colorant3">The third colorant.</param>
		/// <param name="colorant4">The fourth colorant.</param>
		public PdfColor(PdfColorSpace space, double colorant1, double colorant2, double colorant3, double colorant4) : this(VerifySpace(space, 4), new PdfColorValue4(PdfNumber.Verify(colorant1), PdfNumber.Verify(colorant2), PdfNumber.Verify(colorant3), PdfNumber.Verify(colorant4))) { }

		/// <summary>
		/// Creates the <see cref="PdfColor"/> using <see cref="PdfColorSpace"/> and passed color's components.
		/// </summary>
		/// <param name="space">The color's space.</param>
		/// <param name="colorants">The colorants.</param>
		public PdfColor(PdfColorSpace space, params double[] colorants) : this(VerifySpace(space, colorants.Length, null, nameof(colorants)), PdfColorValue.Create(VerifyColorants(colorants), null, true)) { }

		/// <summary>
		/// Takes the value as is: no check that its colorant count matches the space.
		/// </summary>
		internal PdfColor(PdfColorSpace space, PdfColorValue? value) => (this.space, this.value) = (space, value);

		/// <summary>
		/// Without a pattern the space must not be of the Pattern family; with one it must be. The
		/// colorant count must equal the space's count in both cases.
		/// </summary>
		private static PdfColorSpace VerifySpace(PdfColorSpace space, int colorantCount, PdfPattern? pattern = null, string? paramName = null)
		{
			if (space is null) {
				throw new ArgumentNullException(nameof(space));
			}
			if (pattern is null) {
				if (space.Family == PdfColorSpaceFamily.Pattern) {
					throw new ArgumentException(Messages.InvalidColorSpaceCantBe(PdfColorSpaceFamily.Pattern), nameof(space));
				}
			}
			else if (space.Family != PdfColorSpaceFamily.Pattern) {
				throw new ArgumentException(Messages.InvalidColorSpaceMustBe(space.Family, PdfColorSpaceFamily.Pattern));
			}
			if (colorantCount != space.ColorantCount) {
				throw new ArgumentException(Messages.InvalidColorantCount(colorantCount, space), paramName);
			}
			return space;
		}

		private static double[] VerifyColorants(double[]? colorants)
		{
			if (colorants is null) {
				throw new ArgumentNullException(nameof(colorants));
			}
			// Each colorant is run through PdfNumber.Verify only for its check; the array is
			// returned unchanged.
			Array.ForEach(colorants, c => PdfNumber.Verify(c));
			return colorants;
		}

		private static PdfPattern VerifyPattern(PdfPattern pattern, bool isColored)
		{
			if (pattern is null) {
				throw new ArgumentNullException(nameof(pattern));
			}
			if (isColored) {
				if (pattern.IsColored == false) {
					throw new ArgumentException("The pattern is uncolored.", nameof(pattern));
				}
			}
			else if (pattern.IsColored) {
				throw new ArgumentException("The pattern is colored.", nameof(pattern));
			}
			return pattern;
		}

		/// <summary>
		/// Gets the space of the color. Is always non-<c>null</c>.
		/// </summary>
		public PdfColorSpace Space => this.space ?? PdfDeviceGrayColorSpace.Instance;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfColorValue Value => this.value ?? this.Space.InitialValue;

		/// <summary>
		/// Gets the colorant in the specified zero-based index.
		/// </summary>
		/// <param name="colorantIndex">The index.</param>
		/// <returns>Colorant at the specified index.</returns>
		/// <exception cref="ArgumentOutOfRangeException"><paramref name="colorantIndex"/> is less than 0 or exceeds the <see cref="PdfColorSpace.ColorantCount"/>.</exception>
		public double this[int colorantIndex] {
			get {
				PdfColorValue value = this.Value;
				// Bounds come from the value's own colorant count, which may differ from the
				// space's count reported in the message.
				if (colorantIndex < 0 || colorantIndex >= value.ColorantCount) {
					throw new ArgumentOutOfRangeException(RalsaLin.Messages.ArgumentOutOfRange(0, this.Space.ColorantCount - 1));
				}
				return value[colorantIndex];
			}
		}

		/// <summary>
		/// Gets the pattern of the color. <c>null</c> if the color has no pattern or is invalid.
		/// </summary>
		public PdfPattern? Pattern => this.Value.Pattern;

		/// <summary>
		/// Tries to convert the <see cref="Space"/> and <see cref="Value"/> to RGB.
		/// </summary>
		/// <paramref name="red">The corresponding red color component.</paramref>
		/// <paramref name="green">The corresponding green color component.</paramref>
		/// <paramref name="blue">The corresponding blue color component.</paramref>
		/// <returns><c>true</c> if succeeded; otherwise, <c>false</c>.</returns>
		public bool TryGetRgb(out double red, out double green, out double blue) => this.Space.TryConvertToRgb(this.Value, out red, out green, out blue);

		internal bool TryGetDeviceRgb(out byte red, out byte green, out byte blue) => this.Space.TryConvertToDeviceRgb(this.Value, out red, out green, out blue);

		public override string ToString() => PdfColors.GetName(this) ?? this.Space.ToStringValue(this.Value);

		/// <summary>
		/// Spaces compare by reference, so two equal but separate space instances give unequal
		/// colours.
		/// </summary>
		public bool Equals(PdfColor other) => ReferenceEquals(this.Space, other.Space) && this.Value.Equals(other.Value);

		public override bool Equals(object? obj) => obj is PdfColor other && this.Equals(other);

		public override int GetHashCode() => HashCode.Combine(this.Space.GetHashCode(), this.Value.GetHashCode());

		/// <summary>
		/// Device spaces are shared singletons and need no per-document copy, so the colour is
		/// returned as is.
		/// </summary>
		internal PdfColor CloneIfNeeded(IPdfDocumentProvider documentProvider)
		{
			if (this.Space.IsDeviceFamily is true) {
				return this;
			}
			PdfDocument document = documentProvider.Document;
			PdfColorSpace space = this.Space;
			return new PdfColor(space.CloneIfNeeded(document), this.Value.CloneIfNeeded(document));
		}

		/// <summary>
		/// Space is cloned before value; both are replaced in place through the refs.
		/// </summary>
		internal static void Clone(ref PdfColorSpace space, ref PdfColorValue value, PdfCloneContext context)
		{
			space = space.Clone(context);
			value = value.Clone(context);
		}

		internal static PdfColor FromDrawingColor(Color color) {
			switch (color.Space.SpaceType) {
				case ColorSpaceType.Gray: {
					// When the drawing colour carries no PDF value, it is rebuilt from its numeric
					// components, which are verified again.
					if (!color.TryGetValue(out PdfColorValue? value)) {
						return FromGray(color[0]);
					}
					PdfColorSpace space = PdfDeviceGrayColorSpace.Instance;
					return new PdfColor(space, value);
				}
				case ColorSpaceType.Rgb: {
					if (!color.TryGetValue(out PdfColorValue? value)) {
						return FromRgb(color[0], color[1], color[2]);
					}
					PdfColorSpace space = PdfDeviceRGBColorSpace.Instance;
					return new PdfColor(space, value);
				}
				case ColorSpaceType.Cmyk: {
					if (!color.TryGetValue(out PdfColorValue? value)) {
						return FromCmyk(color[0], color[1], color[2], color[3]);
					}
					PdfColorSpace space = PdfDeviceCMYKColorSpace.Instance;
					return new PdfColor(space, value);
				}
				// Other drawing spaces map to the default colour, which reads as device gray
				// initial value.
				default:
					return default;
			}
		}

		internal Color ToDrawingColor(double opacity) {
			switch (this.Space.Family) {
				case PdfColorSpaceFamily.DeviceGray:
					return new Color(ColorSpace.Gray, opacity, this.Value);
				case PdfColorSpaceFamily.DeviceRGB:
					return new Color(ColorSpace.Rgb, opacity, this.Value);
				case PdfColorSpaceFamily.DeviceCMYK:
					return new Color(ColorSpace.Cmyk, opacity, this.Value);
				// Non-device spaces such as patterns cannot be expressed, so a gray colour with no
				// value is returned.
				default:
					return new Color(ColorSpace.Gray, opacity, null);
			}
		}

		/// <summary>
		/// Infers the space from element count: 1 is gray, 3 RGB, 4 CMYK; empty, null or any other
		/// count gives null.
		/// </summary>
		internal static PdfColor? FromArray(PdfArray? array)
		{
			if (array is null || array.Count == 0) {
				return null;
			}
			PdfColorSpace space;
			switch (array.Count) {
				case 1:
					space = PdfDeviceGrayColorSpace.Instance;
					break;
				case 3:
					space = PdfDeviceRGBColorSpace.Instance;
					break;
				case 4:
					space = PdfDeviceCMYKColorSpace.Instance;
					break;
				default:
					return null;
			}
			// Reuses an attached number collection when the array has one, so the colour stays
			// bound to that array.
			return new PdfColor(space, PdfColorValue.Create(array.AttachedObject as PdfNumberCollection ?? new PdfNumberCollection(array), null, false));
		}

		internal PdfArray ToArray()
		{
			// Only device colours can be written as a bare number array, since the space is not
			// stored in it.
			if (!this.Space.IsDeviceFamily) {
				throw new ArgumentException("Color's space is not device color space (PdfColorSpace.DeviceGray, PdfColorSpace.DeviceRGB, or PdfColorSpace.DeviceCMYK).");
			}
			PdfColorValue value = this.Value;
			PdfArray array = PdfArray.Create(value.ColorantCount);
			for (int i = 0; i < value.ColorantCount; i++) {
				array.Add(PdfNumber.Create(value[i]));
			}
			return array;
		}

		public static bool operator ==(PdfColor first, PdfColor second) => first.Equals(second);

		public static bool operator !=(PdfColor first, PdfColor second) => !(first == second);
	}
}
