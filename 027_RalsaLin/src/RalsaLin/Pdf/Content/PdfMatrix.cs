using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Pdf.Content.Matrices;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content;

/// <summary>
/// Provides the affine transformation matrix of the PDF graphics engine.
/// </summary>
internal struct PdfMatrix : IEquatable<PdfMatrix>
{
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal double m11;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal double m12;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal double m21;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal double m22;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal double offsetX;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal double offsetY;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal PdfMatrixTypes type;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly int identityHashCode = HashCode.Combine(1, 0, 0, 1, 0, 0);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly IEqualityComparer<double> comparer = PdfDoubleComparer.Default;

    /// <summary>
    /// The array is indexed by (int)type, so its order must follow the numeric values of
    /// PdfMatrixTypes: identity, translation, scaling, translation plus scaling, then unknown.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly IPdfMatrixExtender[] extenders =
    [
        new PdfIdentityMatrixExtender(),
        new PdfTranslationMatrixExtender(),
        new PdfScalingMatrixExtender(),
        new PdfTranslationScalingMatrixExtender(),
        new PdfUnknownMatrixExtender(),
    ];

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static PdfMatrix identity = new();

    /// <summary>
    /// Gets the identity matrix.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    public static PdfMatrix Identity => identity;

    /// <summary>
    /// Initializes a new instance of the <see cref="PdfMatrix"/> structure.
    /// </summary>
    /// <param name="m11">The scaling x-factor, which is the value located in the element (1, 1) of a 3x3 transformation matrix.</param>
    /// <param name="m12">The shear y-factor or rotation sine value, which is the value located in the element (1, 2) of a 3x3 transformation matrix.</param>
    /// <param name="m21">The shear x-factor or rotation minus sine value, which is the value located in the element (2, 1) of a 3x3 transformation matrix.</param>
    /// <param name="m22">The scaling y-factor, which is the value located in the element (2, 2) of a 3x3 transformation matrix.</param>
    /// <param name="offsetX">The horizontal translation value, which is the value is located in the element (3, 1) of a 3x3 transformation matrix.</param>
    /// <param name="offsetY">The vertical translation value, which is the value is located in the element (3, 2) of a 3x3 transformation matrix.</param>
    public PdfMatrix(double m11, double m12, double m21, double m22, double offsetX, double offsetY)
    {
        // Fields are stored first so the classification below reads the final values; an identity
        // keeps its zeroed scale fields, and M11/M22 report 1 for it.
        this.m11 = m11;
        this.m12 = m12;
        this.m21 = m21;
        this.m22 = m22;
        this.offsetX = offsetX;
        this.offsetY = offsetY;
        // The type tags how the matrix is classified: Scaling and Translation are combined as
        // flags, and any shear or rotation term makes the matrix Unknown.
        if ((m12 == 0 && m21 == 0))
        {
            type = PdfMatrixTypes.Identity;
            if (this.m11 != 1 || this.m22 != 1)
                type = PdfMatrixTypes.Scaling;
            if (this.offsetX != 0 || this.offsetY != 0)
                type |= PdfMatrixTypes.Translation;
            if (type == PdfMatrixTypes.Identity)
            {
                // An identity built here ends up with the same field values as the default struct
                // held in identity, so the two agree field by field; M11, M22, ToArray and
                // ToString map the zeros back to 1.
                this.m11 = this.m22 = 0d;
            }
        }
        else
        {
            type = PdfMatrixTypes.Unknown;
        }
    }

    /// <summary>
    /// Gets the horizontal scaling factor.
    /// </summary>
    public double M11 => type != PdfMatrixTypes.Identity ? m11 : 1d;

    /// <summary>
    /// Gets the horizontal shearing factor.
    /// </summary>
    public double M12 => m12;

    /// <summary>
    /// Gets the vertical shearing factor.
    /// </summary>
    public double M21 => m21;

    /// <summary>
    /// Gets the vertical scaling factor.
    /// </summary>
    public double M22 => type != PdfMatrixTypes.Identity ? m22 : 1d;

    /// <summary>
    /// Gets the horizontal translate factor.
    /// </summary>
    public double OffsetX => offsetX;

    /// <summary>
    /// Gets the vertical translate factor.
    /// </summary>
    public double OffsetY => offsetY;

    /// <summary>
    /// Gets a value that indicates whether this is an Identity matrix.
    /// </summary>
    public bool IsIdentity => type == PdfMatrixTypes.Identity || Equals(ref identity);

    /// <summary>
    /// Holds only for matrices tagged Identity, unlike IsIdentity, which also compares values.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal bool IsDistinguishedIdentity => type == PdfMatrixTypes.Identity;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal bool IsObliqueSimulated => m12 == 0d && m21 != 0d;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal PdfPoint Offset => new(offsetX, offsetY);

    /// <summary>
    /// Prepends the translation matrix to the current matrix.
    /// </summary>
    /// <param name="offsetX">The horizontal translation value.</param>
    /// <param name="offsetY">The vertical translation value.</param>
    public void Translate(double offsetX, double offsetY)
    {
        var additionalTransform = CreateTranslation(offsetX, offsetY);
        Prepend(ref additionalTransform);
    }

    /// <summary>
    /// Prepends the rotation matrix to the current matrix.
    /// </summary>
    /// <param name="angle">The angle of rotation, measured in degrees.</param>
    /// <param name="centerX">The horizontal offset of center point.</param>
    /// <param name="centerY">The vertical offset of center point.</param>
    public void Rotate(double angle, double centerX = 0d, double centerY = 0d)
    {
        var additionalTransform = CreateRotation(angle, centerX, centerY);
        Prepend(ref additionalTransform);
    }

    /// <summary>
    /// Prepends the scale matrix to the current matrix.
    /// </summary>
    /// <param name="scaleX">The horizontal scaling factor.</param>
    /// <param name="scaleY">The vertical scaling factor.</param>
    /// <param name="centerX">The horizontal offset of center point, from which to scale.</param>
    /// <param name="centerY">The vertical offset of center point, from which to scale.</param>
    public void Scale(double scaleX, double scaleY, double centerX = 0d, double centerY = 0d)
    {
        var additionalTransform = CreateScaling(scaleX, scaleY, centerX, centerY);
        Prepend(ref additionalTransform);
    }

    /// <summary>
    /// Creates a matrix that translates coordinates from one point to another.
    /// </summary>
    /// <param name="offsetX">The horizontal translation value.</param>
    /// <param name="offsetY">The vertical translation value.</param>
    /// <returns>The newly created <see cref="PdfMatrix"/>.</returns>
    public static PdfMatrix CreateTranslation(double offsetX, double offsetY) =>
        new(1, 0, 0, 1, offsetX, offsetY);

    /// <summary>
    /// The angle is reduced modulo 360 before conversion, and the offsets keep (centerX, centerY)
    /// fixed. Example: 90 degrees about (10, 0) gives cos 0, sin 1 and offsets (10, -10), so (10,
    /// 0) maps to 0 + 0 + 10 = 10 and 10 - 10 = 0.
    /// </summary>
    private static PdfMatrix CreateRotation(double angle, double centerX = 0d, double centerY = 0d)
    {
        angle = angle % 360;
        angle = angle * (Math.PI / 180d);
        var sin = Math.Sin(angle);
        var cos = Math.Cos(angle);
        var offsetX = centerX * (1 - cos) + centerY * sin;
        var offsetY = centerY * (1 - cos) - centerX * sin;
        return new PdfMatrix(cos, sin, -sin, cos, offsetX, offsetY);
    }

    /// <summary>
    /// The offsets keep the center fixed. Example: scale 2 about (5, 5) gives offsets (-5, -5), so
    /// (5, 5) maps to 10 - 5 = 5.
    /// </summary>
    private static PdfMatrix CreateScaling(double scaleX, double scaleY, double centerX = 0d, double centerY = 0d) =>
        new(scaleX, 0, 0, scaleY, centerX - scaleX * centerX, centerY - scaleY * centerY);

    /// <summary>
    /// Maps srcRect onto destRect. A zero-width or zero-height source yields an infinite or NaN
    /// scale. Example: src (0, 0, 100, 50) to dest left 10, bottom 20, size 200 x 100 gives scale
    /// (2, 2) and offset (10, 20).
    /// </summary>
    internal static PdfMatrix CreateRectangleTransformation(PdfRect srcRect, PdfRect destRect)
    {
        var scaleX = destRect.width / srcRect.width;
        var scaleY = destRect.height / srcRect.height;
        return new PdfMatrix(scaleX, 0, 0, scaleY,
            -srcRect.left * scaleX + destRect.left, -srcRect.bottom * scaleY + destRect.bottom);
    }

    /// <summary>
    /// Delegates to the extender chosen by this matrix's own type, which may also retag the result.
    /// </summary>
    internal void Prepend(ref PdfMatrix additionalTransform) =>
        extenders[(int)type].Prepend(ref additionalTransform, ref this);

    internal void Append(ref PdfMatrix additionalTransform) =>
        extenders[(int)type].Append(ref this, ref additionalTransform);

    internal void Translate(PdfPoint offset)
    {
        // A zero offset returns early and leaves the matrix and its type untouched.
        if (offset.X == 0d && offset.Y == 0d) return;
        extenders[(int)type].Translate(ref this, ref offset);
    }

    internal void TranslateHorizontal(double offsetX)
    {
        if (offsetX == 0d) return;
        extenders[(int)type].TranslateHorizontal(ref this, offsetX);
    }

    internal void TranslateVertical(double offsetY)
    {
        if (offsetY == 0d) return;
        extenders[(int)type].TranslateVertical(ref this, offsetY);
    }

    /// <summary>
    /// Applies the transformation represented by this <see cref="PdfMatrix"/> to the specified point.
    /// </summary>
    /// <param name="point">The <see cref="PdfPoint"/> to transform.</param>
    /// <returns>The new transformed <see cref="PdfPoint"/>.</returns>
    public PdfPoint Transform(PdfPoint point) => extenders[(int)type].Transform(ref this, ref point);

    internal void Transform(ref PdfRect rect) => extenders[(int)type].Transform(ref this, ref rect);

    /// <summary>
    /// Applies the transformation represented by this <see cref="PdfMatrix"/> to the specified quad.
    /// </summary>
    /// <param name="quad">The <see cref="PdfQuad"/> structure to transform.</param>
    public void Transform(ref PdfQuad quad)
    {
        var extender = extenders[(int)type];
        quad.point0 = extender.Transform(ref this, ref quad.point0);
        quad.point1 = extender.Transform(ref this, ref quad.point1);
        quad.point2 = extender.Transform(ref this, ref quad.point2);
        quad.point3 = extender.Transform(ref this, ref quad.point3);
    }

    /// <summary>
    /// Inverts this transformation matrix.
    /// </summary>
    /// <returns><see langword="true"/> if exists the inverse of the current transformation; otherwise, <see langword="false"/>.</returns>
    public bool Invert() => extenders[(int)type].Invert(ref this);

    /// <summary>
    /// A displacement is reported only when both matrices share the same linear part under the
    /// tolerant comparer; otherwise value is NaN and the result is false.
    /// </summary>
    internal bool TryGetDisplacement(ref PdfMatrix next, bool isVertical, out double value)
    {
        var extender = extenders[(int)type];
        if (extender.EqualsLinear(ref this, ref next, comparer))
        {
            return isVertical ?
                extender.TryGetVerticalDisplacement(ref this, ref next, comparer, out value) :
                extender.TryGetHorizontalDisplacement(ref this, ref next, comparer, out value);
        }
        value = double.NaN;
        return false;
    }

    /// <summary>
    /// Same rule as above, with default as the value when the linear parts differ.
    /// </summary>
    internal bool TryGetDisplacement(ref PdfMatrix next, out PdfPoint value)
    {
        var extender = extenders[(int)type];
        if (extender.EqualsLinear(ref this, ref next, comparer))
        {
            return extender.TryGetDisplacement(ref this, ref next, comparer, out value);
        }
        value = default;
        return false;
    }

    internal void CalculateTextFactors(out double sqrtM11Pow2PlusM12Pow2, out double absM11M22MinusM12M21)
    {
        var extender = extenders[(int)type];
        sqrtM11Pow2PlusM12Pow2 = extender.SqrtM11Pow2PlusM12Pow2(ref this);
        absM11M22MinusM12M21 = extender.AbsM11M22MinusM12M21(ref this);
    }

    internal bool DecomposeTextTransform(out double fontSize, out PdfPoint baselineOrigin) =>
        extenders[(int)type].DecomposeTextTransform(ref this, out fontSize, out baselineOrigin);

    /// <summary>
    /// The accessors M11 and M22 are used here, so an identity decomposes with scale 1 rather than
    /// its stored zeros.
    /// </summary>
    internal bool Decompose(out double rotation, out double scaleX, out double scaleY)
    {
        var m11 = M11;
        var m12 = M12;
        var m21 = M21;
        var m22 = M22;
        var determinant = m11 * m22 - m12 * m21;
        // The first column gives the rotation and the x scale, and scaleY takes the determinant so
        // a reflection shows up as a negative scaleY.
        if (m11 != 0d || m12 != 0d)
        {
            var horizontal = Math.Sqrt(m11 * m11 + m12 * m12);
            rotation = Math.Acos(m11 / horizontal) * (m12 < 0 ? 1 : -1);
            scaleX = horizontal;
            scaleY = determinant / horizontal;
        }
        else if (m21 != 0d || m22 != 0d)
        {
            var vertical = Math.Sqrt(m21 * m21 + m22 * m22);
            rotation = Math.PI / 2 - Math.Acos(-m21 / vertical) * (m22 < 0 ? 1 : -1);
            scaleX = determinant / vertical;
            scaleY = vertical;
        }
        else
        {
            // An all-zero linear part cannot be decomposed; all outputs are set to zero and false
            // is returned.
            rotation = scaleX = scaleY = 0d;
            return false;
        }
        return true;
    }

    internal static PdfMatrix FromArray(PdfArray? array)
    {
        // A missing array is read as the identity transform.
        if (array is null) return Identity;
        var values = (array.AttachedObject as PdfNumberCollection) ?? new PdfNumberCollection(array);
        return new(values[0], values[1], values[2], values[3], values[4], values[5]);
    }

    /// <summary>
    /// M11 and M22 are written through the accessors so an identity produces 1 0 0 1 0 0 rather
    /// than its stored zeros.
    /// </summary>
    internal PdfArray ToArray() =>
        new PdfNumberCollection(PdfArray.Create(6)) { M11, m12, m21, M22, offsetX, offsetY }.GetArray();

    internal static int GetNormalizedRotate(int rotate)
    {
        // C# % keeps the sign of the dividend, so a negative result is shifted up. Example: -90
        // becomes -90, then 270.
        rotate %= 360;
        if (rotate < 0) rotate += 360;
        return rotate;
    }

    /// <summary>
    /// Only 90, 180 and 270 are recognised; any other value, including an unnormalized one such as
    /// 450, gives Identity, so callers should pass the result of GetNormalizedRotate.
    /// </summary>
    internal static PdfMatrix GetClockwiseRotateTransform(int rotate, PdfRectangle box)
    {
        switch (rotate)
        {
            case 90:
                return new(0, -1, 1, 0, 0, box.Width);
            case 180:
                return new(-1, 0, 0, -1, box.Width, box.Height);
            case 270:
                return new(0, 1, -1, 0, box.Height, 0);
            default:
                return Identity;
        }
    }

    /// <summary>
    /// This is the inverse of the clockwise transform for the same rotate and box.
    /// </summary>
    internal static PdfMatrix GetCounterclockwiseRotateTransform(int rotate, PdfRectangle box)
    {
        switch (rotate)
        {
            case 90:
                return new(0, 1, -1, 0, box.Width, 0);
            case 180:
                return new(-1, 0, 0, -1, box.Width, box.Height);
            case 270:
                return new(0, -1, 1, 0, 0, box.Height);
            default:
                return Identity;
        }
    }

    /// <summary>
    /// Returns the text representation of the current matrix.
    /// </summary>
    public override string ToString() =>
        $"[{Messages.Join(new double[] { type == PdfMatrixTypes.Identity ? 1 : m11, m12, m21, type == PdfMatrixTypes.Identity ? 1 : m22, offsetX, offsetY }, " ")}]";

    internal bool EqualsLinear(ref PdfMatrix other) => extenders[(int)type].EqualsLinear(ref this, ref other, comparer);

    internal bool Equals(ref PdfMatrix other) => extenders[(int)type].Equals(ref this, ref other, comparer);

    /// <inheritdoc/>
    public bool Equals(PdfMatrix other) => Equals(ref other);

    /// <inheritdoc/>
    public override bool Equals(object? obj) => obj is PdfMatrix other && Equals(other);

    /// <inheritdoc/>
    public override int GetHashCode() => type == PdfMatrixTypes.Identity ? identityHashCode :
        HashCode.Combine(comparer.GetHashCode(m11), comparer.GetHashCode(m12),
            comparer.GetHashCode(m21), comparer.GetHashCode(m22),
            comparer.GetHashCode(offsetX), comparer.GetHashCode(offsetY));

    /// <summary>
    /// Multiplies the additional transformation by the existing transformation and returns the result.
    /// </summary>
    /// <param name="additionalTransform">The additional transformation.</param>
    /// <param name="existingTransform">The existing transformation.</param>
    /// <returns>The product of <c>additionalTransform</c> * <c>existingTransform</c>.</returns>
    public static PdfMatrix Multiply(PdfMatrix additionalTransform, PdfMatrix existingTransform)
    {
        // Struct arguments are copies, so prepending to existingTransform leaves the caller's
        // values unchanged.
        existingTransform.Prepend(ref additionalTransform);
        return existingTransform;
    }

    /// <inheritdoc cref="Multiply(PdfMatrix, PdfMatrix)"/>
    public static PdfMatrix operator *(PdfMatrix additionalTransform, PdfMatrix existingTransform)
    {
        existingTransform.Prepend(ref additionalTransform);
        return existingTransform;
    }

    /// <inheritdoc/>
    public static bool operator ==(PdfMatrix first, PdfMatrix second) => first.Equals(second);

    /// <inheritdoc/>
    public static bool operator !=(PdfMatrix first, PdfMatrix second) => !(first == second);

    /// <summary>
    /// The accessors are used so that an identity converts with 1 on the diagonal.
    /// </summary>
    internal Drawing.Matrix ToDrawing() => new(M11, m12, m21, M22, offsetX, offsetY);
}
