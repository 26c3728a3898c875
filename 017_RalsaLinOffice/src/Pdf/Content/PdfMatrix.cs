using RalsaLin.Office.Drawing;
using RalsaLin.Office.Pdf.Content.Matrices;
using RalsaLin.Office.Pdf.Objects;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Runtime.InteropServices;

namespace RalsaLin.Office.Pdf.Content
{
	/// <summary>
	/// Transformation matrix used in content streams to specify transformations
	/// before drawing.
	/// 
	/// Quote from the 'PDF reference version 1.7', Page 205
	/// In virtually all cases of interest to PDF producers, the transformation
	/// matrix is of the restricted form
	/// x1^T=(x_0^T,y_0^T,1) x1T = (x0T,y0T,1)
	/// so the bottom row must be (0, 0, 1) .
	/// </summary>
	/// <remarks>
	/// References:
	/// * Matrix
	///   https://github.com/mathjs/mathjs/search?q=Matrix
	/// * System.Windows.Media.Matrix
	///   https://github.com/dotnet/wpf/blob/main/src/Microsoft.DotNet.Wpf/src/PresentationCore/System/Windows/Media/Matrix.cs
	/// </remarks>
	[StructLayout(LayoutKind.Sequential, Pack = 0)]
	internal struct PdfMatrix : IEquatable<PdfMatrix> // internal for ObjectModel
	{
		/// <summary>
		/// This is the hash of an identity matrix with its logical values (1, 0, 0, 1, 0, 0).
		/// Identity-type matrices store 0 in m11 and m22, so hashing their raw fields would not
		/// match this.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly int identityHashCode = HashCode.Combine(1, 0, 0, 1, 0, 0);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly IEqualityComparer<double> comparer = PdfDoubleComparer.Default;

		/// <summary>
		/// This array is indexed by (int)type everywhere, so its order must follow the numeric
		/// values of PdfMatrixTypes: Identity, Translation, Scaling, Translation|Scaling, then
		/// Unknown. Reordering it sends every operation to the wrong specialised implementation.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly IPdfMatrixExtender[] extenders =
		[
			new PdfIdentityMatrixExtender(),
			new PdfTranslationMatrixExtender(),
			new PdfScalingMatrixExtender(),
			new PdfTranslationScalingMatrixExtender(),
			new PdfUnknownMatrixExtender()
		];

		/// <summary>
		/// For an Identity-type matrix, m11 and m22 hold 0 rather than 1, so that
		/// default(PdfMatrix) is the identity. Read the values through M11 and M22 unless the type
		/// has been checked first.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal double m11; // internal for ObjectModel

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal double m12; // internal for ObjectModel

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal double m21; // internal for ObjectModel

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal double m22; // internal for ObjectModel

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal double offsetX; // internal for ObjectModel

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal double offsetY; // internal for ObjectModel

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfMatrixTypes type; // internal for ObjectModel

		/// <summary>
		/// This is default(PdfMatrix): all fields are zero and the type is Identity. It is a field
		/// rather than a constant so it can be passed by ref to Equals.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static PdfMatrix identity = new PdfMatrix();

		/// <summary>
		/// Gets the identity transform matrix.
		/// </summary>
		/// <value>
		/// The identity transform matrix.
		/// </value>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public static PdfMatrix Identity => identity;

		/// <summary>
		/// Initializes a new instance of the <see cref="PdfMatrix"/> structure.
		/// </summary>
		/// <param name="m11">The m11.</param>
		/// <param name="m12">The m12.</param>
		/// <param name="m21">The m21.</param>
		/// <param name="m22">The m22.</param>
		/// <param name="offsetX">The dx.</param>
		/// <param name="offsetY">The dy.</param>
		public PdfMatrix(double m11, double m12, double m21, double m22, double offsetX, double offsetY)
		{
			this.m11 = m11;
			this.m12 = m12;
			this.m21 = m21;
			this.m22 = m22;
			this.offsetX = offsetX;
			this.offsetY = offsetY;

			// The type is derived once here and the extenders rely on it. With no skew terms, the
			// scale and offset decide between Identity, Scaling, Translation or both. For example,
			// (2, 0, 0, 2, 5, 0) becomes Scaling|Translation. Any nonzero m12 or m21 makes the
			// matrix Unknown, which is the general case.
			if (this.m12 == 0 && this.m21 == 0)
			{
				type = PdfMatrixTypes.Identity;
				if (this.m11 != 1 || this.m22 != 1)
				{
					type = PdfMatrixTypes.Scaling;
				}

				if (this.offsetX != 0 || this.offsetY != 0)
				{
					type |= PdfMatrixTypes.Translation;
				}

				if (type == PdfMatrixTypes.Identity)
				{
					// A true identity is stored with zeroed diagonals so it is bitwise equal to
					// default(PdfMatrix) and to Identity.
					this.m11 = this.m22 = 0;
				}
			}
			else
			{ // Matrix_Unknown
				type = PdfMatrixTypes.Unknown;
			}
		}

		/// <summary>
		/// Gets the matrix value m11, which determines the x-axis scaling and is able to perform
		/// rotation when combined with the m12 value.
		/// </summary>
		/// <value>
		/// The matrix x-axis scale value.
		/// </value>
		public double M11 => type != PdfMatrixTypes.Identity ? m11 : 1;

		/// <summary>
		/// Gets the matrix value m12, which is able to skew or rotate the object when combined
		/// with the m11 and m22 values.
		/// </summary>
		/// <value>
		/// The matrix x-axis skew value.
		/// </value>
		public double M12 => m12;

		/// <summary>
		/// Gets the matrix value m21, which is equivalent to the m12 value and provides
		/// an alternate for skewing or rotating an object.
		/// </summary>
		/// <value>
		/// The matrix y-axis skew value.
		/// </value>
		public double M21 => m21;

		/// <summary>
		/// Gets the matrix value m22, which determines the y-axis scaling and is able to perform
		/// rotation when combined with the m21 value.
		/// </summary>
		/// <value>
		/// The matrix y-axis scale value.
		/// </value>
		public double M22 => type != PdfMatrixTypes.Identity ? m22 : 1;

		/// <summary>
		/// Gets the matrix value offset x.
		/// </summary>
		/// <value>
		/// The offset x.
		/// </value>
		public double OffsetX => offsetX;

		/// <summary>
		/// Gets the matrix value offset y.
		/// </summary>
		/// <value>
		/// The offset y.
		/// </value>
		public double OffsetY => offsetY;

		/// <summary>
		/// Gets whether this matrix is the identity transform.
		/// </summary>
		/// <value>
		/// <c>true</c> if this instance is identity; otherwise, <c>false</c>.
		/// </value>
		public bool IsIdentity => type == PdfMatrixTypes.Identity || Equals(ref identity);

		/// <summary>
		/// Gets a value indicating whether this instance is really identity.
		/// That is, it is type of <see cref="PdfMatrixTypes.Identity"/>.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool IsDistinguishedIdentity => type == PdfMatrixTypes.Identity;

		/// <summary>
		/// Gets a value indicating whether this object has oblique simulated.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool IsObliqueSimulated => m12 == 0 && m21 != 0;

		/// <summary>
		/// Gets the offset vector of the transformation matrix.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfPoint Offset => new PdfPoint(offsetX, offsetY);

		/// <summary>
		/// Translates the transformation.
		/// </summary>
		/// <param name="offsetX">The offset x-value.</param>
		/// <param name="offsetY">The offset y-value.</param>
		public void Translate(double offsetX, double offsetY)
		{
			// The transform is prepended, so the new translation is applied in the matrix's own
			// space before the existing transform.
			var transform = CreateTranslation(offsetX, offsetY);
			Prepend(ref transform);
		}

		/// <summary>
		/// Rotates the transformation by a clockwise angle in degrees, with the given center.
		/// </summary>
		/// <param name="angle">The clockwise rotation angle in degrees.</param>
		/// <param name="centerX">The X coordinate of the center of rotation.</param>
		/// <param name="centerY">The Y coordinate of the center of rotation.</param>
		public void Rotate(double angle, double centerX = 0d, double centerY = 0d)
		{
			var transform = CreateRotation(angle, centerX, centerY);
			Prepend(ref transform);
		}

		/// <summary>
		/// Scales the transformation by the specified amount in the horizontal and vertical directions, with the given center.
		/// </summary>
		/// <param name="scaleX">The X scale factor.</param>
		/// <param name="scaleY">The Y scale factor.</param>
		/// <param name="centerX">The X coordinate of the center of the scale.</param>
		/// <param name="centerY">The Y coordinate of the center of the scale.</param>
		public void Scale(double scaleX, double scaleY, double centerX = 0d, double centerY = 0d)
		{
			var transform = CreateScaling(scaleX, scaleY, centerX, centerY);
			Prepend(ref transform);
		}

		/// <summary>
		/// Creates a <see cref="PdfMatrix"/> structure that specifies a translation.
		/// </summary>
		/// <param name="offsetX">The absolute displacement of the x-coordinate.</param>
		/// <param name="offsetY">The absolute displacement of the y-coordinate.</param>
		/// <returns>A translation matrix.</returns>
		public static PdfMatrix CreateTranslation(double offsetX, double offsetY)
		{
			// SEE:
			// System.Drawing.Drawing2D.Matrix;
			// this[4] = dx, this[5] = dy
			return new PdfMatrix(1d, 0d, 0d, 1d, offsetX, offsetY);
		}

		/// <summary>
		/// Creates a <see cref="PdfMatrix"/> structure that specifies a clockwise rotation, with the given center.
		/// </summary>
		/// <param name="angle">The clockwise rotation angle in degrees.</param>
		/// <param name="centerX">The X coordinate of the center of rotation.</param>
		/// <param name="centerY">The Y coordinate of the center of rotation.</param>
		/// <returns>A matrix with the given clockwise rotation transform.</returns>
		private static PdfMatrix CreateRotation(double angle, double centerX = 0d, double centerY = 0d)
		{
			// The angle is reduced before converting to radians to limit rounding in Sin/Cos for
			// large angles. The sign is kept, so -90 stays -90.
			angle %= 360d;
			angle *= Math.PI / 180d;

			var sin = Math.Sin(angle);
			var cos = Math.Cos(angle);

			// Translate(-center.X, -center.Y) * Rotate(degrees) * Translate(center.X, center.Y)
			var dx = centerX * (1.0 - cos) + centerY * sin;
			// These offsets keep the centre point fixed. For example, with angle 90 and centre
			// (10, 0), cos = 0 and sin = 1, giving dx = 10 and dy = -10. With the row-vector
			// convention x' = x*m11 + y*m21 + dx, the centre (10, 0) maps back to (10, 0).
			var dy = centerY * (1.0 - cos) - centerX * sin;

			return new PdfMatrix(cos, sin, -sin, cos, dx, dy);
		}

		/// <summary>
		/// Creates a <see cref="PdfMatrix"/> structure that specifies a scaling, with the given center.
		/// </summary>
		/// <param name="scaleX">The X scale factor.</param>
		/// <param name="scaleY">The Y scale factor.</param>
		/// <param name="centerX">The X coordinate of the center of the scale.</param>
		/// <param name="centerY">The Y coordinate of the center of the scale.</param>
		/// <returns>A matrix with the given scaling transform.</returns>
		private static PdfMatrix CreateScaling(double scaleX, double scaleY, double centerX = 0d, double centerY = 0d)
		{
			// Translate(-center.X, -center.Y) * Scale(scaleX, scaleY) * Translate(center.X, center.Y)
			return new PdfMatrix(
				scaleX, 0d,
				0d, scaleY,
				centerX - scaleX * centerX,
				centerY - scaleY * centerY);
		}

		/// <summary>
		/// Creates a <see cref="PdfMatrix"/> structure that specifies the transformation that is possible with the rectangle source and dest.
		/// </summary>
		/// <param name="srcRect">The src rectangle.</param>
		/// <param name="destRect">The dest rectangle.</param>
		/// <returns>A transform matrix.</returns>
		internal static PdfMatrix CreateRectangleTransformation(PdfRect srcRect, PdfRect destRect)
		{
			// A source rectangle of zero width or height gives an infinite or NaN scale, and no
			// check is made.
			var scaleX = destRect.width / srcRect.width;
			var scaleY = destRect.height / srcRect.height;
			// This maps the source's left-bottom corner onto the destination's. For example, with
			// source left 0, width 100 and destination left 50, width 200, the scale is 2 and dx
			// is 50.
			var dx = -srcRect.left * scaleX + destRect.left;
			var dy = -srcRect.bottom * scaleY + destRect.bottom;
			return new PdfMatrix(scaleX, 0d, 0d, scaleY, dx, dy);
		}

		/// <summary>
		/// Prepends the matrix transformation.
		/// </summary>
		/// <param name="additionalTransform">The additional transform.</param>
		internal void Prepend(ref PdfMatrix additionalTransform)
		{
			// This dispatches on this matrix's type, so the type field must always match the
			// stored values. The extender writes the product back into this instance.
			extenders[(int)type].Prepend(ref additionalTransform, ref this);
		}

		/// <summary>
		/// Appends the matrix transformation.
		/// </summary>
		/// <param name="additionalTransform">The additional transform.</param>
		internal void Append(ref PdfMatrix additionalTransform)
		{
			// Append is the reverse of Prepend: this matrix is applied first and the additional
			// transform after it.
			extenders[(int)type].Append(ref this, ref additionalTransform);
		}

		/// <summary>
		/// Translates a matrix by positive.
		/// </summary>
		/// <see cref="Prepend(ref PdfMatrix)"/>
		/// <param name="offset">The offset to translate.</param>
		internal void Translate(PdfPoint offset)
		{
			// A zero offset returns early and leaves both the matrix and its type untouched.
			if (offset.X == 0 && offset.Y == 0)
			{
				return;
			}

			extenders[(int)type].Translate(ref this, ref offset);
		}

		/// <summary>
		/// Add the horizontal displacement of text to the current transform matrix, equals prepending translation \[ 1 0 0 1 tx 0 \].
		/// </summary>
		internal void TranslateHorizontal(double offsetX)
		{
			if (offsetX == 0)
			{
				return;
			}

			extenders[(int)type].TranslateHorizontal(ref this, offsetX);
		}

		/// <summary>
		/// Add the vertical displacement of text to the current transform matrix, equals prepending translation \[ 1 0 0 1 0 ty \].
		/// </summary>
		internal void TranslateVertical(double offsetY)
		{
			if (offsetY == 0)
			{
				return;
			}

			extenders[(int)type].TranslateVertical(ref this, offsetY);
		}

		/// <summary>
		/// Transforms a point.
		/// </summary>
		/// <param name="point">The point.</param>
		/// <returns>A transformed point.</returns>
		public PdfPoint Transform(PdfPoint point)
		{
			//| x y 1 | * | a b 0 |
			//              | c d 0 |
			//              | e f 1 |
			return extenders[(int)type].Transform(ref this, ref point);
		}

		/// <summary>
		/// Transforms a rectangle. - internal for PdfFont, PdfImage
		/// </summary>
		/// <param name="rect">The rect.</param>
		internal void Transform(ref PdfRect rect)
		{
			extenders[(int)type].Transform(ref this, ref rect);
		}

		/// <summary>
		/// Transforms a quad.
		/// </summary>
		/// <param name="quad">The quad.</param>
		public void Transform(ref PdfQuad quad)
		{
			// The extender is looked up once because the type cannot change while transforming
			// points.
			var extender = extenders[(int)type];
			quad.point0 = extender.Transform(ref this, ref quad.point0);
			quad.point1 = extender.Transform(ref this, ref quad.point1);
			quad.point2 = extender.Transform(ref this, ref quad.point2);
			quad.point3 = extender.Transform(ref this, ref quad.point3);
		}

		/// <summary>
		/// Calculate the matrix inversion.
		/// </summary>
		/// <returns>True if invertable, false otherwise.</returns>
		public bool Invert()
			=> extenders[(int)type].Invert(ref this);

		/// <summary>
		/// Gets the displacement of text from the text matrix to the next text.
		/// </summary>
		/// <param name="next">Specifies the next instance of matrix to match type and other elements.</param>
		/// <param name="isVertical">Specify 'False' if you need horizontal
		/// displacement and 'True' if you need vertical one.</param>
		/// <param name="value">Displacement value.</param>
		/// <returns>True if successfully matched and get value, false otherwise.</returns>
		internal bool TryGetDisplacement(ref PdfMatrix next, bool isVertical, out double value)
		{
			var extender = extenders[(int)type];
			// A displacement only makes sense when both matrices share the same linear part.
			// Otherwise the result is NaN with false, so callers must check the return value.
			if (extender.EqualsLinear(ref this, ref next, comparer))
			{
				return isVertical
					? extender.TryGetVerticalDisplacement(ref this, ref next, comparer, out value)
					: extender.TryGetHorizontalDisplacement(ref this, ref next, comparer, out value);
			}
			else
			{
				value = double.NaN;
				return false;
			}
		}

		/// <summary>
		/// Gets the displacement from this matrix to the next one, if both share the same linear part.
		/// </summary>
		/// <param name="next">Specifies the next instance of matrix to match type and other elements.</param>
		/// <param name="value">Displacement values.</param>
		/// <returns>True if successfully matched and get value, false otherwise.</returns>
		internal bool TryGetDisplacement(ref PdfMatrix next, out PdfPoint value)
		{
			var extender = extenders[(int)type];
			// As above, only the offsets may differ. On a mismatch, value is default (0, 0), which
			// cannot be told apart from a real zero displacement without the return value.
			if (extender.EqualsLinear(ref this, ref next, comparer))
			{
				return extender.TryGetDisplacement(ref this, ref next, comparer, out value);
			}
			else
			{
				value = default;
				return false;
			}
		}

		/// <summary>
		/// Calculate horizontal scaling and font size from a transformed text matrix TfsTmTlmCtm.
		/// 
		/// Quote from the Adobe document,
		/// Text rendering matrix, Tfs×Tm×Tlm×Ctm, orientation only (called T)
		/// | m11    m12  0 |
		/// | m21    m22  0 |
		/// |  0      0   1 |
		/// To calculate horizontal scaling factor:
		/// sx = sqrt(m11^2+m12^2)
		/// To calculate vertical scaling factor:
		/// sy = abs(m11m22 - m12m21) / sx
		/// </summary>
		/// <param name="sqrtM11Pow2PlusM12Pow2">The horizontal scaling factor including the font size.</param>
		/// <param name="absM11M22MinusM12M21">The absolute determinant, abs(m11m22 - m12m21).</param>
		internal void CalculateTextFactors(out double sqrtM11Pow2PlusM12Pow2, out double absM11M22MinusM12M21)
		{
			var extender = extenders[(int)type];
			sqrtM11Pow2PlusM12Pow2 = extender.SqrtM11Pow2PlusM12Pow2(ref this);
			absM11M22MinusM12M21 = extender.AbsM11M22MinusM12M21(ref this);
		}

		/// <summary>
		/// Decomposes the affine transformation provided by this instance into individual transforms that,
		/// if applied in the order returned, result in an equivalent transformation.
		/// </summary>
		/// <param name="fontSize">The font size. (\[ 0 f \])</param>
		/// <param name="baselineOrigin">Origin positions of baseline. (\[ 1 0 0 1 tx ty \])</param>
		/// <returns>Returns false if decomposition failed.</returns>
		/// <remarks>
		/// Reference from System.Drawing.Drawing2D.Matrix.
		/// </remarks>
		internal bool DecomposeTextTransform(out double fontSize, out PdfPoint baselineOrigin)
		{
			var extender = extenders[(int)type];
			return extender.DecomposeTextTransform(ref this, out fontSize, out baselineOrigin);
		}

		/// <summary>
		/// Decomposes the given text matrix transformation into individual components used for
		/// our ObjectModel.
		/// </summary>
		/// <param name="rotation">The rotation.</param>
		/// <param name="scaleX">The scale x.</param>
		/// <param name="scaleY">The scale y.</param>
		/// <returns><c>true</c> if successful; otherwise, <c>false</c>.</returns>
		internal bool Decompose(out double rotation, out double scaleX, out double scaleY)
		{
			// The properties are used instead of the fields so that an Identity-type matrix
			// contributes 1 rather than its stored 0 on the diagonal.
			var m11 = M11;
			var m12 = M12;
			var m21 = M21;
			var m22 = M22;

			var det = m11 * m22 - m12 * m21;
			// The first row gives the angle when it is nonzero. Otherwise the second row is used,
			// and if both rows are zero the matrix is singular and nothing can be recovered.
			if (m11 != 0 || m12 != 0)
			{
				var r = Math.Sqrt(m11 * m11 + m12 * m12);
				// The angle's sign follows clockwise rotation. For example, (0, 1, -1, 0) gives r
				// = 1 and acos(0) = pi/2, and since m12 >= 0 the rotation is -pi/2. scaleY takes
				// the sign of the determinant, so a mirrored matrix reports a negative scaleY.
				rotation = Math.Acos(m11 / r) * (m12 < 0 ? 1 : -1);
				scaleX = r;
				scaleY = det / r;
			}
			else if (m21 != 0 || m22 != 0)
			{
				var s = Math.Sqrt(m21 * m21 + m22 * m22);
				// In this branch m11 = m12 = 0, so det is also 0, and scaleX therefore always
				// comes out as 0.
				rotation = Math.PI / 2d - Math.Acos(-m21 / s) * (m22 < 0 ? 1 : -1);
				scaleX = det / s;
				scaleY = s;
			}
			else
			{
				rotation = 0;
				scaleX = 0;
				scaleY = 0;
				return false;
			}

			return true;
		}

		/// <summary>
		/// Create a new instance of the matrix from array of six items.
		/// </summary>
		/// <param name="array">The array.</param>
		/// <returns>The new instance of the matrix of the given array.</returns>
		internal static PdfMatrix FromArray(PdfArray array)
		{
			// A missing matrix entry is read as the identity transform. Any array that is present
			// must supply at least six numbers.
			if (array == null)
			{
				return Identity;
			}

			// For performance.
			var doubleArray = array.AttachedObject as PdfNumberCollection ?? new PdfNumberCollection(array);
			return new PdfMatrix(
				doubleArray[0],
				doubleArray[1],
				doubleArray[2],
				doubleArray[3],
				doubleArray[4],
				doubleArray[5]);
		}

		/// <summary>
		/// Gets the array consisting of the matrix components.
		/// </summary>
		/// <returns>The array.</returns>
		internal PdfArray ToArray() =>
			new PdfNumberCollection(PdfArray.Create(6))
			{
				M11,
				m12,
				m21,
				M22,
				offsetX,
				offsetY,
			}.GetArray();

		/// <summary>
		/// Gets the normalized rotation.
		/// </summary>
		/// <param name="rotate">The rotation angle.</param>
		/// <returns>The normalized rotation in the range of <c>[0, 360)</c>.</returns>
		internal static int GetNormalizedRotate(int rotate)
		{
			// In C#, the % operator keeps the sign of the dividend, so -90 % 360 is -90, and
			// adding 360 brings it into [0, 360). For example, -450 becomes -90 and then 270.
			rotate %= 360;
			if (rotate < 0)
			{
				rotate += 360;
			}
			return rotate;
		}

		/// <summary>
		/// Gets the transformation matrix corresponding to the given clockwise rotation angle.
		/// </summary>
		/// <param name="rotate">The rotation angle.</param>
		/// <param name="box">The cropping rectangle.</param>
		/// <returns>The transformation matrix.</returns>
		internal static PdfMatrix GetClockwiseRotateTransform(int rotate, PdfRectangle box)
		{
			// Only exactly 90, 180 and 270 are matched. Any other value, including -90 or 450,
			// falls through to the identity, so normalise with GetNormalizedRotate first. The
			// offsets move the rotated box back into positive coordinates using its width and
			// height.
			return rotate switch
			{
				90 => new PdfMatrix(0, -1, 1, 0, 0, box.Width),
				180 => new PdfMatrix(-1, 0, 0, -1, box.Width, box.Height),
				270 => new PdfMatrix(0, 1, -1, 0, box.Height, 0),
				_ => PdfMatrix.Identity,
			};
		}

		/// <summary>
		/// Gets the transformation matrix corresponding to the given counterclockwise rotation angle.
		/// </summary>
		/// <param name="rotate">The rotation angle.</param>
		/// <param name="box">The cropping rectangle.</param>
		/// <returns>The transformation matrix.</returns>
		internal static PdfMatrix GetCounterclockwiseRotateTransform(int rotate, PdfRectangle box)
		{
			// This is the inverse counterpart of the clockwise transform for the same box. Each
			// angle maps to the transform its clockwise equivalent would undo, and the same
			// exact-value matching applies.
			return rotate switch
			{
				90 => new PdfMatrix(0, 1, -1, 0, box.Width, 0),
				180 => new PdfMatrix(-1, 0, 0, -1, box.Width, box.Height),
				270 => new PdfMatrix(0, -1, 1, 0, 0, box.Height),
				_ => PdfMatrix.Identity,
			};
		}

		/// <summary>
		/// Returns a string representation of the <see cref="PdfMatrix"/>.
		/// </summary>
		/// <returns>The string representation of the <see cref="PdfMatrix"/>.</returns>
		public override string ToString() =>
			"[" + Messages.Join(
				new double[]
				{
					type == PdfMatrixTypes.Identity ? 1d : m11,
					m12,
					m21,
					type == PdfMatrixTypes.Identity ? 1d : m22,
					offsetX,
					offsetY,
				},
				" ") + "]";

		/// <summary>
		/// EqualsLinear compares only m11, m12, m21 and m22, with the tolerance of
		/// PdfDoubleComparer. Equals also compares the offsets.
		/// </summary>
		internal bool EqualsLinear(ref PdfMatrix other) => extenders[(int)type].EqualsLinear(ref this, ref other, comparer);
		internal bool Equals(ref PdfMatrix other) => extenders[(int)type].Equals(ref this, ref other, comparer);
		public bool Equals(PdfMatrix other) => Equals(ref other);

		public override bool Equals(object? obj)
			=> obj is PdfMatrix other && Equals(other);

		/// <summary>
		/// Each element is hashed through the same comparer that Equals uses, so matrices that
		/// compare as equal also produce the same hash code.
		/// </summary>
		public override int GetHashCode()
			=> type == PdfMatrixTypes.Identity
				? identityHashCode
				: HashCode.Combine(
					comparer.GetHashCode(m11),
					comparer.GetHashCode(m12),
					comparer.GetHashCode(m21),
					comparer.GetHashCode(m22),
					comparer.GetHashCode(offsetX),
					comparer.GetHashCode(offsetY));

		/// <summary>
		/// Multiplies the given matrix by another.
		/// </summary>
		/// <param name="additionalTransform">The matrix to prepend to the existing matrix.</param>
		/// <param name="existingTransform">The existing matrix.</param>
		/// <returns>The result of the multiplication.</returns>
		public static PdfMatrix Multiply(PdfMatrix additionalTransform, PdfMatrix existingTransform)
		{
			// The result is additionalTransform × existingTransform. The additional transform acts
			// first on a point, so the operand order matters.
			existingTransform.Prepend(ref additionalTransform);
			return existingTransform;
		}

		/// <summary>
		/// Implements the '*' multiplication operator.
		/// </summary>
		/// <param name="additionalTransform">The matrix to prepend to the existing matrix.</param>
		/// <param name="existingTransform">The existing matrix.</param>
		/// <returns>The result of the multiplication.</returns>
		public static PdfMatrix operator *(PdfMatrix additionalTransform, PdfMatrix existingTransform)
		{
			// The '*' operator has the same order as Multiply, so a * b applies a first and then
			// b.
			existingTransform.Prepend(ref additionalTransform);
			return existingTransform;
		}

		/// <summary>
		/// Implements the '==' equality operator; if all elements are the same then the two
		/// <see cref="PdfMatrix"/> instances are identical.
		/// </summary>
		/// <param name="first">The first matrix.</param>
		/// <param name="second">The second matrix.</param>
		/// <returns>True if first is equal to second, else false.</returns>
		public static bool operator ==(PdfMatrix first, PdfMatrix second) => first.Equals(second);

		/// <summary>
		/// Implements the '!=' inequality operator; if any of the elements are different then the two
		/// <see cref="PdfMatrix"/> instances are different.
		/// </summary>
		/// <param name="first">The first matrix.</param>
		/// <param name="second">The second matrix.</param>
		/// <returns>True if first is not equal to second, else false.</returns>
		public static bool operator !=(PdfMatrix first, PdfMatrix second) => !(first == second);

		/// <summary>
		/// Converts into a <see cref="RalsaLin.Office.Drawing.Matrix" />
		/// that represents the same transformation.
		/// </summary>
		/// <returns>A drawing matrix.</returns>
		internal Drawing.Matrix ToDrawing()
			=> new Drawing.Matrix(M11, m12, m21, M22, offsetX, offsetY);
	}
}
