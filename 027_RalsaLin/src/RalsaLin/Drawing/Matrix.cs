using System;
using System.Diagnostics;
using System.Windows;
using System.Windows.Media;

namespace RalsaLin.Drawing
{
    // Implements System.Windows.Media.Matrix
    [System.Diagnostics.DebuggerDisplay("{ToString(\"0.###\", System.Globalization.NumberFormatInfo.InvariantInfo),nq}")]
    internal struct Matrix : IEquatable<Matrix>, IFormattable
    {
        #region Fields

        /// <summary>
        /// Row-vector affine transform. (x, y) maps to (x*m11 + y*m21 + offsetX, x*m12 + y*m22 +
        /// offsetY). type records which parts may be non-trivial so operations can take shortcuts.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double m11;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double m12;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double m21;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double m22;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double offsetX;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double offsetY;
        /// <summary>
        /// When type is Identity, the getters ignore the fields. default(Matrix) has all-zero
        /// fields and type Identity, yet it reads as 1, 0, 0, 1, 0, 0.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Types type;

        #endregion Fields

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly Matrix identity = new Matrix(1, 0, 0, 1, 0, 0);

        // Define our conversion methods, System.Drawing.Matrix <=> Matrix

        public static implicit operator System.Drawing.Drawing2D.Matrix(Matrix value)
            => new System.Drawing.Drawing2D.Matrix((float)value.M11, (float)value.M12, (float)value.M21,
                (float)value.M22, (float)value.OffsetX, (float)value.OffsetY);

        /// <summary>
        /// Elements follows the constructor's order: m11, m12, m21, m22, offsetX, offsetY.
        /// </summary>
        public static implicit operator Matrix(System.Drawing.Drawing2D.Matrix value)
            => new Matrix(value.Elements[0], value.Elements[1], value.Elements[2], value.Elements[3],
                value.Elements[4], value.Elements[5]);

        /// <summary>
        /// Returns an identity matrix.
        /// </summary>
        public static Matrix Identity { get { return identity; } }

        #region Constructors

        /// <summary>
        /// Constructs a Matrix
        /// </summary>
        /// <param name="m11">M11</param>
        /// <param name="m12">M12</param>
        /// <param name="m21">M21</param>
        /// <param name="m22">M22</param>
        /// <param name="offsetX">OffsetX</param>
        /// <param name="offsetY">OffsetY</param>
        public Matrix(double m11, double m12, double m21, double m22, double offsetX, double offsetY)
        {
            this.m11 = m11;
            this.m12 = m12;
            this.m21 = m21;
            this.m22 = m22;
            this.offsetX = offsetX;
            this.offsetY = offsetY;

            // Any non-zero off-diagonal entry makes the type Unknown whatever the offsets are. For
            // example, (2, 0, 0, 3, 5, 0) gives Scaling|Translation.
            if (m12 != 0 || m21 != 0)
            {
                type = Types.Unknown;
            }
            else
            {
                type = Types.Identity;

                if (m11 != 1 || m22 != 1)
                {
                    type = Types.Scaling;
                }

                if (offsetX != 0 || offsetY != 0)
                {
                    type |= Types.Translation;
                }
            }
        }

        #endregion

        #region Public Properties

        /// <summary>
        /// M11
        /// </summary>
        public double M11
        {
            set
            {
                // An Identity-typed matrix may hold zeros from default(Matrix). All six fields are
                // therefore written, not just m11.
                if (type == Types.Identity)
                {
                    this.SetMatrix(
                        m11: value,
                        m12: 0,
                        m21: 0,
                        m22: 1,
                        offsetX: 0,
                        offsetY: 0,
                        type: Types.Scaling);
                }
                else
                {
                    m11 = value;

                    // Unknown already covers scaling. Adding a flag would give a value no switch
                    // handles.
                    if (type != Types.Unknown)
                    {
                        // The flag means the diagonal may differ from 1, not that it does. Setting
                        // 1 still marks Scaling.
                        type |= Types.Scaling;
                    }
                }
            }

            get
            {
                return type == Types.Identity ? 1 : m11;
            }
        }

        /// <summary>
        /// M12
        /// </summary>
        public double M12
        {
            set
            {
                if (type == Types.Identity)
                {
                    this.SetMatrix(
                        m11: 1,
                        m12: value,
                        m21: 0,
                        m22: 1,
                        offsetX: 0,
                        offsetY: 0,
                        type: Types.Unknown);
                }
                else
                {
                    m12 = value;
                    // Any write to an off-diagonal entry makes the type Unknown, even writing 0. A
                    // matrix never goes back to a simpler type this way.
                    type = Types.Unknown;
                }
            }

            get
            {
                return type == Types.Identity ? 0 : m12;
            }
        }

        /// <summary>
        /// M21
        /// </summary>
        public double M21
        {
            set
            {
                if (type == Types.Identity)
                {
                    this.SetMatrix(
                        m11: 1,
                        m12: 0,
                        m21: value,
                        m22: 1,
                        offsetX: 0,
                        offsetY: 0,
                        type: Types.Unknown);
                }
                else
                {
                    m21 = value;
                    type = Types.Unknown;
                }
            }

            get
            {
                return type == Types.Identity ? 0 : m21;
            }
        }

        /// <summary>
        /// M22
        /// </summary>
        public double M22
        {
            set
            {
                if (type == Types.Identity)
                {
                    this.SetMatrix(
                        m11: 1,
                        m12: 0,
                        m21: 0,
                        m22: value,
                        offsetX: 0,
                        offsetY: 0,
                        type: Types.Scaling);
                }
                else
                {
                    m22 = value;

                    if (type != Types.Unknown)
                    {
                        type |= Types.Scaling;
                    }
                }
            }

            get
            {
                return type == Types.Identity ? 1 : m22;
            }
        }

        /// <summary>
        /// OffsetX
        /// </summary>
        public double OffsetX
        {
            set
            {
                if (type == Types.Identity)
                {
                    this.SetMatrix(
                        m11: 1,
                        m12: 0,
                        m21: 0,
                        m22: 1,
                        offsetX: value,
                        offsetY: 0,
                        type: Types.Translation);
                }
                else
                {
                    offsetX = value;

                    if (type != Types.Unknown)
                    {
                        type |= Types.Translation;
                    }
                }
            }

            get
            {
                return type == Types.Identity ? 0 : offsetX;
            }
        }

        /// <summary>
        /// OffsetY
        /// </summary>
        public double OffsetY
        {
            set
            {
                if (type == Types.Identity)
                {
                    this.SetMatrix(
                        m11: 1,
                        m12: 0,
                        m21: 0,
                        m22: 1,
                        offsetX: 0,
                        offsetY: value,
                        type: Types.Translation);
                }
                else
                {
                    offsetY = value;

                    if (type != Types.Unknown)
                    {
                        type |= Types.Translation;
                    }
                }
            }

            get
            {
                return type == Types.Identity ? 0 : offsetY;
            }
        }

        /// <summary>
        /// Indicates whether or not this matrix is the identity matrix.
        /// </summary>
        public bool IsIdentity
        {
            get
            {
                // type can only overstate what a matrix holds, so the fields are also checked. &&
                // binds tighter than ||.
                return type == Types.Identity
                    || m11 == 1
                    && m12 == 0
                    && m21 == 0
                    && m22 == 1
                    && offsetX == 0
                    && offsetY == 0;
            }
        }

        /// <summary>
        /// Returns the multiplicative determinant of the matrix
        /// </summary>
        public double Determinant
        {
            get
            {
                switch (type)
                {
                    case Types.Identity:
                        return 1d;

                    case Types.Translation:
                        return 1d;

                    case Types.Scaling:
                        return m11 * m22;

                    case Types.Scaling | Types.Translation:
                        return m11 * m22;

                    default: // Types.Unknown
                        return (m11 * m22 - m12 * m21);
                }
            }
        }

        #endregion

        #region Public Methods

        /// <summary>
        /// Transform - Transform the Point by this Matrix.
        /// </summary>
        /// <returns>
        /// The result of the multiplication of the point and this matrix
        /// </returns>
        /// <param name="point"> The point to transform</param>
        public Point Transform(Point point)
        {
            // Point is a struct, so only the local copy changes before it is returned.
            MultiplyPoint(ref point);
            return point;
        }

        /// <summary>
        /// Transform - Transform the Points by this Matrix.
        /// </summary>
        /// <returns>
        /// The result of the multiplication of the vector with this matrix
        /// </returns>
        /// <param name="points"> The points to be tranformed. The tranformed points are returned to the same array.</param>
        public void Transform(Point[] points)
        {
            // A null array is ignored. The points are changed in place.
            if (points != null)
            {
                for (int i = 0; i < points.Length; i++)
                {
                    this.MultiplyPoint(ref points[i]);
                }
            }
        }

        /// <summary>
        /// Append - Apply the matrix passed in to this matrix (on the right). Multiplication
        /// </summary>
        /// <param name = "matrix">The matrix to be appended</param>
        public void Append(Matrix matrix)
        {
            // The operator works on copies, so assigning the product to this is safe.
            this = this * matrix;
        }

        /// <summary>
        /// Prepend - Apply the matrix passed in to this matrix (on the left). Multiplication
        /// </summary>
        /// <param name = "matrix">The matrix to be prepended</param>
        public void Prepend(Matrix matrix)
        {
            this = matrix * this;
        }

        /// <summary>
        /// Translate - Apply a translate to this matrix (on the right).
        /// </summary>
        /// <param name = "offsetX">X offset</param>
        /// <param name = "offsetY">Y offset.</param>
        public void Translate(double offsetX, double offsetY)
        {
            // An Identity-typed matrix may hold zeros, so every field is set explicitly.
            switch (type)
            {
                case Types.Identity:
                    this.SetMatrix(
                        m11: 1,
                        m12: 0,
                        m21: 0,
                        m22: 1,
                        offsetX: offsetX,
                        offsetY: offsetY,
                        type: Types.Translation);
                    break;
                // Unknown already covers translation, so no flag is added.
                case Types.Unknown:
                    this.offsetX += offsetX;
                    this.offsetY += offsetY;
                    break;
                default:
                    this.offsetX += offsetX;
                    this.offsetY += offsetY;
                    type |= Types.Translation;
                    break;
            }
        }

        /// <summary>
        /// TranslatePrepend - Prepend a translate to this matrix (on the right).
        /// </summary>
        /// <param name = "offsetX">X offset</param>
        /// <param name = "offsetY">Y offset.</param>
        public void TranslatePrepend(double offsetX, double offsetY)
        {
            // The translation is applied before this matrix, so it passes through the linear part.
            // With scale 2, TranslatePrepend(5, 0) adds 10 to offsetX.
            this = Matrix.CreateTranslation(offsetX: offsetX, offsetY: offsetY) * this;
        }

        /// <summary>
        /// Scale - Apply a scale fo the given factor to this matrix.
        /// </summary>
        /// <param name = "scaleX">X scale factor</param>
        /// <param name = "scaleY">Y scale factor.</param>
        public void Scale(double scaleX, double scaleY)
        {
            // Appending scales the existing offsets too. Translation (5, 0) followed by Scale(2,
            // 2) gives offset (10, 0).
            this = this * Matrix.CreateScaling(scaleX, scaleY);
        }

        /// <summary>
        /// ScalePrepend - Prepend a scale fo the given factor to this matrix.
        /// </summary>
        /// <param name = "scaleX">X scale factor</param>
        /// <param name = "scaleY">Y scale factor.</param>
        public void ScalePrepend(double scaleX, double scaleY)
        {
            this = Matrix.CreateScaling(scaleX, scaleY) * this;
        }

        /// <summary>
        /// Rotate - Apply a counter clockwise rotation by the given angle to this matrix.
        /// </summary>
        /// <param name="angle">Angle is in degrees</param>
        /// <remarks>
        /// Rotation is counter-clockwise if the Y axis points up as is usual in financial and mathematical applications.  
        /// Rotation is clockwise if the Y axis points down as is usual in Windows applications
        /// </remarks>
        public void Rotate(double angle)
        {
            this = this * Matrix.CreateRotation(angle);
        }

        /// <summary>
        /// RotatePrepend - Prepend a counter clockwise rotation by the given angle to this matrix.
        /// </summary>
        /// <param name="angle">Angle is in degrees</param>
        /// <remarks>
        /// Rotation is counter-clockwise if the Y axis points up as is usual in financial and mathematical applications.  
        /// Rotation is clockwise if the Y axis points down as is usual in Windows applications
        /// </remarks>
        public void RotatePrepend(double angle)
        {
            this = Matrix.CreateRotation(angle) * this;
        }

        /// <summary>
        /// RotateAtPrepend - Prepend a rotation by the given angle around the given point to this matrix.
        /// </summary>
        /// <param name="angle">Angle is in degrees</param>
        /// <param name="centerX">Center X coordinate of rotation.</param>
        /// <param name="centerY">Center Y coordinate of rotation.</param>
        /// <remarks>
        /// Rotation is counter-clockwise if the Y axis points up as is usual in financial and mathematical applications.  
        /// Rotation is clockwise if the Y axis points down as is usual in Windows applications
        /// </remarks>
        public void RotateAtPrepend(double angle, double centerX, double centerY)
        {
            this = Matrix.CreateRotation(angle, centerX, centerY) * this;
        }

        /// <summary>
        /// Calculates the inverse of this matrix.
        /// </summary>
        public void Invert()
        {
            // Read before any field changes. Only the Unknown case uses it.
            double d = Determinant;

            switch (type)
            {
                case Types.Scaling:
                    // A zero scale gives infinity rather than an exception.
                    m11 = 1 / m11;
                    m22 = 1 / m22;
                    break;

                case Types.Translation:
                    offsetX = -offsetX;
                    offsetY = -offsetY;
                    break;

                case Types.Scaling | Types.Translation:
                    m11 = 1 / m11;
                    m22 = 1 / m22;
                    // m11 and m22 are already inverted here. For example, scale 2 with offset 10
                    // becomes scale 0.5 with offset -5.
                    offsetX = -offsetX * m11;
                    offsetY = -offsetY * m22;
                    break;

                case Types.Identity:
                    // Do nothing
                    break;

                default: // Types.Unknown
                    {
                        var inv = 1 / d;
                        // The arguments are evaluated before SetMatrix runs, so they read the old
                        // fields. A zero determinant makes the entries infinite or NaN rather than
                        // throwing.
                        this.SetMatrix(
                            m11: m22 * inv,
                            m12: -m12 * inv,
                            m21: -m21 * inv,
                            m22: m11 * inv,
                            offsetX: (m21 * offsetY - offsetX * m22) * inv,
                            offsetY: (offsetX * m12 - m11 * offsetY) * inv,
                            type: Types.Unknown);
                    }
                    break;
            }
        }

        public static Matrix CreateTranslation(double offsetX, double offsetY)
        {
            // new Matrix() is all zeros with type Identity. SetMatrix replaces every field and the
            // type. The result is marked Translation even for zero offsets.
            Matrix matrix = new Matrix();
            matrix.SetMatrix(
                m11: 1,
                m12: 0,
                m21: 0,
                m22: 1,
                offsetX: offsetX,
                offsetY: offsetY,
                type: Types.Translation);

            return matrix;
        }

        public static Matrix CreateScaling(double scaleX, double scaleY)
        {
            Matrix matrix = new Matrix();
            // The result is marked Scaling even for (1, 1).
            matrix.SetMatrix(
                m11: scaleX,
                m12: 0,
                m21: 0,
                m22: scaleY,
                offsetX: 0,
                offsetY: 0,
                type: Types.Scaling);

            return matrix;
        }

        public static Matrix CreateRotation(double angle, double centerX = 0, double centerY = 0)
        {
            // % keeps the sign, so -450 becomes -90, and 450 becomes 90, which is pi/2 radians.
            angle = (angle % 360) * (Math.PI / 180d);
            var sin = Math.Sin(angle);
            var cos = Math.Cos(angle);
            // These offsets keep the centre fixed. Mapping (centerX, centerY) gives back the same
            // point.
            var dx = (centerX) * (1d - cos) + centerY * sin;
            var dy = (centerY) * (1d - cos) - centerX * sin;

            Matrix matrix = new Matrix();
            // Always Unknown, even for an angle of 0.
            matrix.SetMatrix(
                m11: cos,
                m12: sin,
                m21: -sin,
                m22: cos,
                offsetX: dx,
                offsetY: dy,
                type: Types.Unknown);

            return matrix;
        }

        #endregion

        #region Private Methods

        /// <summary>
        /// Set the matrix paramters to the parameters passed in. This method is much more efficient than calling
        /// constructor since the Type does not have to be determined from the input paramters.
        /// </summary>
        private void SetMatrix(double m11, double m12, double m21, double m22, double offsetX, double offsetY, Types type)
        {
            this.m11 = m11;
            this.m12 = m12;
            this.m21 = m21;
            this.m22 = m22;
            this.offsetX = offsetX;
            this.offsetY = offsetY;
            this.type = type;
        }

        /// <summary>
        /// Multiplies this matrix by a Point
        /// </summary>
        /// <param name="point">Point to multiply</param>
        private void MultiplyPoint(ref Point point)
        {
            switch (type)
            {
                case Types.Identity:
                    // Identity -> Do nothing
                    break;

                case Types.Translation:
                    // Each case must produce the same result as the full formula in the default
                    // case for its type.
                    point.X += offsetX;
                    point.Y += offsetY;
                    break;

                case Types.Scaling:
                    point.X *= m11;
                    point.Y *= m22;
                    break;

                case Types.Scaling | Types.Translation:
                    point.X *= m11;
                    point.X += offsetX;
                    point.Y *= m22;
                    point.Y += offsetY;
                    break;

                default:
                    // Compute the cross terms before overwriting X and Y.
                    double temp = point.Y * m21 + offsetX;
                    double yTemp = point.X * m12 + offsetY;
                    point.X *= m11;
                    point.X += temp;
                    point.Y *= m22;
                    point.Y += yTemp;
                    break;
            }
        }


        /// <summary>
        ///     Checks the matrix type field in debug builds.
        /// </summary>
        [Conditional("DEBUG")]
        private void DebugCheckType()
        {
            switch (type)
            {
                case Types.Identity:
                    // nothing to check
                    break;
                case Types.Translation:
                    break;
                case Types.Scaling:
                    break;
                case Types.Scaling | Types.Translation:
                    break;
                case Types.Unknown:
                    break;
            }
        }

        #endregion

        #region Public Operators and Overrides

        /// <summary>
        /// Override of GetHashCode.
        /// </summary>
        public override int GetHashCode()
        {
            // Identity-typed matrices may hold zeros in their fields, so they hash to a constant.
            if (type == Types.Identity)
            {
                return 0;
            }
            else
            {
                return M11.GetHashCode() ^ M12.GetHashCode() ^ M21.GetHashCode() ^ M22.GetHashCode() ^ OffsetX.GetHashCode() ^ OffsetY.GetHashCode();
            }
        }

        /// <summary>
        /// Equals - compares two Matrix objects for exact equality
        /// Note: there can be notions of equality where matrices that are numerically
        /// different may still represent the same transform (e.g. 180 degree rotation and a
        /// scale by (-1, -1)), or where small numeric differences make matrices different,
        /// but not in any significant way (e.g. the result of equation solving).  This comparison
        /// is neither of those - it is a bitwise comparison intended primarily to allow
        /// Matrix objects to be cached and reused.
        /// </summary>
        /// <param name="other"> The Matrix to compare this Matrix to </param>
        public bool Equals(Matrix other)
        {
            // An Identity-typed operand may hold zeros in its fields, so identity is compared
            // through IsIdentity.
            if (type == Types.Identity || other.type == Types.Identity)
            {
                return IsIdentity == other.IsIdentity;
            }
            else
            {
                // double.Equals treats NaN as equal to NaN. The == operator below uses == on
                // doubles, so a matrix containing NaN is equal to itself here but not there.
                return M11.Equals(other.M11) &&
                       M12.Equals(other.M12) &&
                       M21.Equals(other.M21) &&
                       M22.Equals(other.M22) &&
                       OffsetX.Equals(other.OffsetX) &&
                       OffsetY.Equals(other.OffsetY);
            }
        }

        /// <summary>
        /// Equals - compares this Matrix with the passed in object.
        /// See <see cref="Matrix.Equals(Matrix)"/>
        /// </summary>
        /// <param name="obj"> The object to compare to "this" </param>
        public override bool Equals(object obj)
        {
            return (obj is Matrix) && this.Equals((Matrix)obj);
        }

        /// <summary>
        /// Creates a string representation of this Matrix.
        /// </summary>
        public override string ToString()
        {
            return this.ToString(null /* format */, null /* provider */);
        }

        /// <summary>
        /// Creates a string representation of this Matrix using the given format and provider.
        /// </summary>
        /// <param name="format">The numeric format, or null.</param>
        /// <param name="formatProvider">The format provider, or null.</param>
        public string ToString(string format, IFormatProvider formatProvider)
        {
            // "Identity" is returned whatever format is given. Otherwise the six fields are listed
            // in the order m11, m12, m21, m22, offsetX, offsetY.
            if (IsIdentity)
            {
                return "Identity";
            }

            string separator = Util.GetNumericListSeparator(formatProvider).ToString() + " ";
            return "[" + m11.ToString(format, formatProvider) + separator
                + m12.ToString(format, formatProvider) + separator
                + m21.ToString(format, formatProvider) + separator
                + m22.ToString(format, formatProvider) + separator
                + offsetX.ToString(format, formatProvider) + separator
                + offsetY.ToString(format, formatProvider) + "]";
        }

        /// <summary>
        /// Compares two Matrix instances for exact equality.
        /// </summary>
        public static bool operator ==(Matrix matrix1, Matrix matrix2)
        {
            if (matrix1.type == Types.Identity || matrix2.type == Types.Identity)
            {
                return matrix1.IsIdentity == matrix2.IsIdentity;
            }

            return matrix1.M11 == matrix2.M11 &&
                   matrix1.M12 == matrix2.M12 &&
                   matrix1.M21 == matrix2.M21 &&
                   matrix1.M22 == matrix2.M22 &&
                   matrix1.OffsetX == matrix2.OffsetX &&
                   matrix1.OffsetY == matrix2.OffsetY;
        }

        /// <summary>
        /// Compares two Matrix instances for inequality.
        /// </summary>
        public static bool operator !=(Matrix matrix1, Matrix matrix2)
        {
            return !(matrix1 == matrix2);
        }

        /// <summary>
        /// Multiplies two matrices. result = trans1 * trans2
        /// </summary>
        public static Matrix operator *(Matrix trans1, Matrix trans2)
        {
            // Both operands are copies, so writing the result into trans1 leaves the caller's
            // matrices unchanged.
            MultiplyMatrix(ref trans1, ref trans2);
            return trans1;
        }

        /// <summary>
        /// Transforms a Rect by this matrix.
        /// </summary>
        /// <param name="rect">Rectangle to be transformed.</param>
        /// <param name="matrix">Matrix.</param>
        internal static void TransformRect(ref Rect rect, ref Matrix matrix)
        {
            // An empty rect is returned unchanged.
            if (rect.IsEmpty)
            {
                return;
            }

            Types mtype = matrix.type;

            if (mtype == Types.Identity)
            {
                return;
            }

            // Scale doesn't require recalculation of the bounding box.
            if ((mtype & Types.Scaling) != 0)
            {
                // Scaling runs before translation, matching x*m11 + offsetX. A negative factor
                // flips the edges. X = 1, Width = 2 with m11 = -1 becomes X = -3, Width = 2.
                rect.X *= matrix.m11;
                rect.Y *= matrix.m22;
                double w = rect.Width * matrix.m11;
                double h = rect.Height * matrix.m22;

                // correct for sign changing these values
                if (w < 0)
                {
                    rect.X += w;
                    rect.Width = -w;
                }
                else
                {
                    rect.Width = w;
                }
                if (h < 0)
                {
                    rect.Y += h;
                    rect.Height = -h;
                }
                else
                {
                    rect.Height = h;
                }
            }

            // Translate doesn't require recalculation of the bounding box.
            if ((mtype & Types.Translation) != 0)
            {
                rect.X += matrix.offsetX;
                rect.Y += matrix.offsetY;
            }

            // For rotation and rank-deficient transforms (only supported through Unknown right now),
            // we need to recalculate the bounding box.
            if (mtype == Types.Unknown)
            {
                // Unknown has no flag bits, so neither branch above ran. All four corners are
                // mapped with the full transform, and the box around them becomes the result.
                Point point1 = matrix.Transform(rect.TopLeft);
                Point point2 = matrix.Transform(rect.TopRight);
                Point point3 = matrix.Transform(rect.BottomRight);
                Point point4 = matrix.Transform(rect.BottomLeft);
                rect.X = Math.Min(Math.Min(point1.X, point2.X), Math.Min(point3.X, point4.X));
                rect.Y = Math.Min(Math.Min(point1.Y, point2.Y), Math.Min(point3.Y, point4.Y));
                rect.Width = Math.Max(Math.Max(point1.X, point2.X), Math.Max(point3.X, point4.X)) - rect.X;
                rect.Height = Math.Max(Math.Max(point1.Y, point2.Y), Math.Max(point3.Y, point4.Y)) - rect.Y;
            }
        }

        /// <summary>
        /// Multiplies two matrices. result = matrix1 * matrix2
        /// </summary>
        private static void MultiplyMatrix(ref Matrix matrix1, ref Matrix matrix2)
        {
            Types matrix1Type = matrix1.type;
            Types matrix2Type = matrix2.type;

            // exploit the simplicity of matrix2 if possible
            if (matrix2Type == Types.Identity)
            {
                return;
            }

            if (matrix1Type == Types.Identity)
            {
                matrix1 = matrix2;
                return;
            }

            // If only translations needs to be applied, which is often the case,
            // try not using a full matrix multiply.
            if (matrix2Type == Types.Translation)
            {
                // A pure translation leaves the linear part as it is, so only the offsets add. An
                // Unknown type stays Unknown.
                matrix1.offsetX += matrix2.offsetX;
                matrix1.offsetY += matrix2.offsetY;

                if (matrix1Type != Types.Unknown)
                {
                    matrix1.type |= Types.Translation;
                }
            }
            else
            {
                if (matrix1Type == Types.Translation)
                {
                    // The offsets are saved because matrix1 is overwritten next. The product is
                    // matrix2 with matrix1's offset mapped through matrix2.
                    double offsetX = matrix1.offsetX;
                    double offsetY = matrix1.offsetY;

                    matrix1 = matrix2;

                    matrix1.offsetX = offsetX * matrix2.m11 +
                        offsetY * matrix2.m21 + matrix2.offsetX;

                    matrix1.offsetY = offsetX * matrix2.m12 +
                        offsetY * matrix2.m22 + matrix2.offsetY;

                    // Scaling|Translation is set even when matrix2 was only Scaling and the new
                    // offsets are zero.
                    matrix1.type = matrix2Type == Types.Unknown ? Types.Unknown : Types.Scaling | Types.Translation;
                }
                else
                {
                    // Packs matrix1's type into the high nibble and matrix2's into the low one.
                    // For example, Scaling then Scaling|Translation gives 0x23. Both types are 2,
                    // 3 or 4 here, so the nine cases below cover every key.
                    int type = (unchecked((int)matrix1Type) << 4) | (unchecked((int)matrix2Type));

                    switch (type)
                    {
                        case 0x22:  // Matrix1Type == Matrix2Type == Scaling
                            matrix1.m11 *= matrix2.m11;
                            matrix1.m22 *= matrix2.m22;
                            break;

                        case 0x23:  // Matrix1Type == Scaling, Matrix2Type == Scaling | Translation
                            matrix1.m11 *= matrix2.m11;
                            matrix1.m22 *= matrix2.m22;
                            // A Scaling-typed matrix1 is taken to have zero offsets, so the
                            // product's offsets are matrix2's.
                            matrix1.offsetX = matrix2.offsetX;
                            matrix1.offsetY = matrix2.offsetY;
                            matrix1.type = (Types.Scaling | Types.Translation);
                            break;

                        case 0x32:  // Matrix1Type == Scaling | Translation, Matrix2Type == Scaling
                            matrix1.m11 *= matrix2.m11;
                            matrix1.m22 *= matrix2.m22;
                            matrix1.offsetX *= matrix2.m11;
                            matrix1.offsetY *= matrix2.m22;
                            break;

                        case 0x33:  // Matrix1Type == Scaling | Translation, Matrix2Type == Scaling | Translation
                            matrix1.m11 *= matrix2.m11;
                            matrix1.m22 *= matrix2.m22;
                            matrix1.offsetX = matrix2.m11 * matrix1.offsetX + matrix2.offsetX;
                            matrix1.offsetY = matrix2.m22 * matrix1.offsetY + matrix2.offsetY;
                            break;

                        case 0x24:
                        case 0x34: // Matrix2Type == Unknown
                        case 0x42:
                        case 0x43:
                        case 0x44: // Matrix1Type == Unknown
                            // The constructor reclassifies the product, so the result may come
                            // back as a simpler type than Unknown.
                            matrix1 = new Matrix(
                                matrix1.m11 * matrix2.m11 + matrix1.m12 * matrix2.m21,
                                matrix1.m11 * matrix2.m12 + matrix1.m12 * matrix2.m22,
                                matrix1.m21 * matrix2.m11 + matrix1.m22 * matrix2.m21,
                                matrix1.m21 * matrix2.m12 + matrix1.m22 * matrix2.m22,
                                matrix1.offsetX * matrix2.m11 + matrix1.offsetY * matrix2.m21 + matrix2.offsetX,
                                matrix1.offsetX * matrix2.m12 + matrix1.offsetY * matrix2.m22 + matrix2.offsetY
                            );
                            break;
                    }
                }
            }
        }


        /// <summary>
        /// Decompose this matrix into its values
        /// </summary>
        /// <returns>True if the decomposition was successful; false otherwise.</returns>
        /// <param name="offset">Translation offset.</param>
        /// <param name="scale">Scaling elements.</param>
        /// <param name="angle">Angle of rotation in degrees.</param>
        /// <param name="matrix">Matrix remaining after scaling and rotatation shaved off.</param>
        public bool Decompose(out Point offset, out Point scale, out double angle, out Matrix matrix)
        {
            // The getters turn an Identity-typed matrix into 1, 0, 0, 1.
            var m11 = this.M11;
            var m12 = this.M12;
            var m21 = this.M21;
            var m22 = this.M22;
            offset = new Point(OffsetX, OffsetY);
            // Each scale is the length of a row. Scale (2, 3) then a 90 degree rotation gives rows
            // (0, 2) and (-3, 0), so scale is (2, 3).
            scale = new Point(Math.Sqrt(m11 * m11 + m12 * m12), Math.Sqrt(m21 * m21 + m22 * m22));

            // If determinant is negative, one axis was flipped.
            double determinant = m11 * m22 - m12 * m21;
            // A negative determinant means a reflection. Its sign is put on one axis.
            if (determinant < 0)
            {
                // Flip the axis with the smaller diagonal element.
                if (m11 < m22)
                {
                    scale.X = -scale.X;
                }
                else
                {
                    scale.Y = -scale.Y;
                }
            }

            // A zero-length row is left unnormalized to avoid dividing by zero.
            if (scale.X != 0)
            {
                m11 *= 1 / scale.X;
                m12 *= 1 / scale.X;
            }
            if (scale.Y != 0)
            {
                m21 *= 1 / scale.Y;
                m22 *= 1 / scale.Y;
            }
            // After normalizing, the first row is (cos, sin), so Atan2 gives the angle in radians
            // in the range -pi to pi.
            angle = Math.Atan2(m12, m11);
            if (angle != 0)
            {
                // Remove the rotation from the normalized matrix.
                var cos = m11;
                var sin = m12;
                var r11 = m11;
                var r12 = m12;
                var r21 = m21;
                var r22 = m22;

                // Takes the rotation out. For a pure rotation the rest is exactly the identity,
                // and any skew stays in the remainder.
                m11 = cos * r11 - sin * r21;
                m12 = cos * r12 - sin * r22;
                m21 = sin * r11 + cos * r21;
                m22 = sin * r12 + cos * r22;
            }

            // The offset is returned separately, so the remainder has zero offsets. This method
            // always returns true.
            matrix = new Matrix(m11, m12, m21, m22, 0, 0);
            angle = (180d / Math.PI) * angle;
            return true;
        }

        #endregion Public Methods

        /// <summary>
        ///     An enum to distinguish different Types of matrices and optimize operations based on the knowledge of matrix Type
        /// </summary>
        [Flags]
        private enum Types
        {
            /// <summary>
            /// Translation and Scaling combine as flags. Unknown always stands alone, because the
            /// switches in this type only handle 0 to 4. Identity (0) means no flag is set.
            /// </summary>
            Identity = 0,
            Translation = 1,
            Scaling = 2,
            Unknown = 4,
        }

        #region Conversion Operators

        /// <summary>
        /// The getters replace an Identity-typed matrix's stored zeros with the identity values.
        /// </summary>
        public static implicit operator System.Windows.Media.Matrix(Matrix value)
        {
            return new System.Windows.Media.Matrix(
                value.M11,
                value.M12,
                value.M21,
                value.M22,
                value.OffsetX,
                value.OffsetY);
        }

        public static implicit operator Matrix(System.Windows.Media.Matrix value)
        {
            return new Matrix(
                value.M11,
                value.M12,
                value.M21,
                value.M22,
                value.OffsetX,
                value.OffsetY);
        }

        public static explicit operator System.Windows.Media.Transform(Matrix value)
        {
            // Simplest Cases first

            Transform transform;

            switch (value.type)
            {
                case Types.Identity:
                    // Identity becomes null, not a transform. The reverse conversion maps null
                    // back to Identity.
                    return null;

                case Types.Translation:
                    transform = new TranslateTransform(value.offsetX, value.offsetY);
                    break;

                case Types.Scaling:
                    transform = new ScaleTransform(value.m11, value.m22);
                    break;

                case Types.Translation | Types.Scaling:
                    // A scale s about a centre c has offset c*(1 - s), so c = offset/(1 - s). For
                    // example, m11 = 2 and offsetX = -5 give centreX = 5. When either scale is 1
                    // the centre cannot be recovered, so a MatrixTransform is used.
                    if (value.m11 == 1 || value.m22 == 1)
                    {
                        transform = new MatrixTransform(value);
                    }
                    else
                    {
                        transform = new ScaleTransform(
                            value.m11,
                            value.m22,
                            value.offsetX /
                            (1 - value.m11),
                            value.offsetY /
                            (1 - value.m22));
                    }
                    break;

                default: // Types.Unknown
                    transform = new MatrixTransform(value);
                    break;
            }

            return transform.AsFrozen();
        }

        public static explicit operator Matrix(Transform value)
        {
            if (value == null)
            {
                return Identity;
            }

            // Goes through the implicit conversion from the WPF matrix, which recomputes type.
            return value.Value;
        }

        #endregion Conversion Operators
    }
}
