/*
 * Holds the four edge distances of a box as a value that cannot change after construction. It is
 * built through the constructors, read by property or by Side, compared field by field, and turned
 * into a Thickness or invariant text.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using Thickness = RalsaLin.Drawing.Thickness;

namespace External.Rendering.DocumentObjectModel
{
    internal struct Padding : IEquatable<Padding>
    {
        // Fields
        public static readonly Padding None;
        double left;
        double right;
        double top;
        double bottom;

        public double Left { get { return left; } private set { left = value; } }
        public double Right { get { return right; } private set { right = value; } }
        public double Top { get { return top; } private set { top = value; } }
        public double Bottom { get { return bottom; } private set { bottom = value; } }

        public Padding(double @default)
            : this(@default, @default, @default, @default)
        { }
        /// <summary>
        /// Arguments run left, top, right, bottom, the same order that ToString and the Thickness
        /// conversion use; new Padding(2) gives 2 on every side.
        /// </summary>
        public Padding(double left, double top, double right, double bottom)
            : this()
        {
            this.left = left;
            this.top = top;
            this.right = right;
            this.bottom = bottom;
        }

        public double this[Side side]
        {
            get
            {
                switch (side)
                {
                    case Side.Left:
                        return left;
                    case Side.Top:
                        return top;
                    case Side.Right:
                        return right;
                    // Any Side value other than Left, Top and Right, including values outside the
                    // named members, reads the bottom distance.
                    default:
                        return bottom;
                }
            }
        }

        // Methods
        public bool Equals(Padding other)
        { return left == other.left && top == other.top && right == other.right && bottom == other.bottom; }

        public override bool Equals(object obj)
        { return obj is Padding other && Equals(other); }

        /// <summary>
        /// Each side's hash is shifted by a different amount, so paddings with the same values on
        /// different sides, such as (1,0,0,0) and (0,1,0,0), usually hash apart.
        /// </summary>
        public override int GetHashCode()
        { return left.GetHashCode() ^ (top.GetHashCode() << 7) ^ (right.GetHashCode() << 14) ^ (bottom.GetHashCode() << 21); }

        public override string ToString()
        {
            // The invariant culture keeps a dot as the decimal separator, so new Padding(1.5)
            // prints 1.5,1.5,1.5,1.5 on every machine.
            return string.Format(System.Globalization.CultureInfo.InvariantCulture, "{0},{1},{2},{3}", left, top, right, bottom);
        }

        public Padding Negate()
        {
            return new Padding(-left, -top, -right, -bottom);
        }

        // Operators
        public static implicit operator Thickness(Padding value)
        {
            return new Thickness(value.left, value.top, value.right, value.bottom);
        }

        static Padding()
        {
            None = new Padding(0d);
        }
    }
}
