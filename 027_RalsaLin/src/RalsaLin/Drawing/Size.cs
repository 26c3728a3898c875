/*
 * Mutable size in doubles with an Empty sentinel that has both sides at negative infinity. Any
 * negative width counts as empty. Empty sizes hash alike and are equal to one another through
 * Equals. Implicit conversions to and from the WPF Size and the GDI+ SizeF carry emptiness across
 * as each library's own Empty.
 */
using System;
using System.Diagnostics;
using System.Globalization;
using System.Runtime.CompilerServices;
using GdiPlus = System.Drawing;
using WindowsPrecursors = System.Windows;

namespace RalsaLin.Drawing
{
    /// <summary>
    /// A <see langword="struct"/> that represents a resolution-independent size.
    /// </summary>
    [DebuggerDisplay("{ToString(\"0.###\", System.Globalization.NumberFormatInfo.InvariantInfo),nq}")]
    internal struct Size : IEquatable<Size>, IFormattable
    {
        #region Static

        public static readonly Size Empty = new Size
        {
            width = double.NegativeInfinity,
            height = double.NegativeInfinity
        };
        #endregion
        #region Instance
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double width;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double height;

        public Size(double width, double height)
        {
            this.width = width;
            this.height = height;
        }

        public double Width
        {
            get => width;
            set => width = value;
        }

        public double Height
        {
            get => height;
            set => height = value;
        }

        /// <summary>
        /// Only the width is checked, so Size(-1, 5) is empty while Size(5, -1) is not.
        /// </summary>
        public bool IsEmpty => width < 0;

        public override int GetHashCode()
        {
            if (IsEmpty)
            {
                return 0;
            }
            return Width.GetHashCode() ^ Height.GetHashCode();
        }

        /// <summary>
        /// Any two empty sizes are equal here. Equals uses double.Equals, so NaN sides match.
        /// </summary>
        public bool Equals(Size other)
        {
            if (!IsEmpty)
            {
                return Width.Equals(other.Width) && Height.Equals(other.Height);
            }
            else
            {
                return other.IsEmpty;
            }
        }

        public override bool Equals(object obj)
        {
            if (obj is Size other)
            {
                return Equals(other);
            }
            else
            {
                return false;
            }
        }

        public override string ToString()
        {
            return ToString(null, null);
        }

        /// <summary>
        /// A non-empty size prints as "[3, 4]" when Util.GetNumericListSeparator gives "," for the
        /// provider.
        /// </summary>
        public string ToString(string format, IFormatProvider formatProvider)
        {
            if (IsEmpty)
            {
                return "Empty";
            }
            var sep = Util.GetNumericListSeparator(formatProvider);
            return "[" + Width.ToString(format, formatProvider) + sep + " " + Height.ToString(format, formatProvider) + "]";
        }

        /// <summary>
        /// Compares raw fields, unlike Equals. Size(-1, 5) == Empty is false, while Equals returns
        /// true.
        /// </summary>
        public static bool operator ==(Size size1, Size size2)
        {
            return size1.Width == size2.Width && size1.Height == size2.Height;
        }

        public static bool operator !=(Size size1, Size size2)
        {
            return !(size1 == size2);
        }

        /// <summary>
        /// A non-empty size needs a non-negative height, or the WPF Size constructor throws.
        /// </summary>
        public static implicit operator WindowsPrecursors.Size(Size value)
        {
            if (value.IsEmpty)
            {
                return WindowsPrecursors.Size.Empty;
            }
            return new WindowsPrecursors.Size(value.width, value.height);
        }

        public static implicit operator Size(WindowsPrecursors.Size value)
        {
            if (value.IsEmpty)
            {
                return Empty;
            }
            return new Size(value.Width, value.Height);
        }

        /// <summary>
        /// Doubles are narrowed to float. An empty size becomes SizeF.Empty, which is 0×0.
        /// </summary>
        public static implicit operator GdiPlus.SizeF(Size value)
        {
            if (value.IsEmpty)
            {
                return GdiPlus.SizeF.Empty;
            }
            return new GdiPlus.SizeF((float)value.width, (float)value.height);
        }

        /// <summary>
        /// SizeF.IsEmpty is true for 0×0, so a zero SizeF becomes Empty. A 0×0 Size sent through
        /// SizeF and back therefore comes back empty.
        /// </summary>
        public static implicit operator Size(GdiPlus.SizeF value)
        {
            if (value.IsEmpty)
            {
                return Empty;
            }
            return new Size(value.Width, value.Height);
        }
        #endregion
    }
}
