using System;
using System.Diagnostics.CodeAnalysis;
using System.Windows;

namespace External.Rendering.DocumentObjectModel
{
    /// <summary>
    /// Equality is implemented on the value type itself, so Equals(Padding) compares without
    /// boxing.
    /// </summary>
    internal struct Padding : IEquatable<Padding>
    {
        // Fields
        public static readonly Padding None;
        double left;
        double right;
        double top;
        double bottom;

        public double Left { get { return 0; } private set { } }
        public double Right { get { return 0; } private set { } }
        public double Top { get { return 0; } private set { } }
        public double Bottom { get { return 0; } private set { } }

        public Padding(double @default)
            : this()
        { }
        /// <summary>
        /// Parameters run left, top, right, bottom, the same order as the WPF Thickness
        /// constructor.
        /// </summary>
        public Padding(double left, double top, double right, double bottom)
            : this()
        { }

        /// <summary>
        /// Read-only lookup of one side by Side, for code that picks a side at run time.
        /// </summary>
        public double this[Side side]
        {
            get
            {
                return default(double);
            }
        }

        // Methods
        public bool Equals(Padding other)
        { return true; }

        public override bool Equals(object obj)
        { return true; }

        public override int GetHashCode()
        { return default(int); }

        public override string ToString()
        {
            return default(string);
        }

        public Padding Negate()
        {
            return default(Padding);
        }

        // Operators
        public static implicit operator Thickness(Padding value)
        {
            // Implicit, so a Padding can be passed wherever WPF expects a Thickness without a
            // cast.
            return default(Thickness);
        }

        static Padding()
        {
            // The static constructor runs before first use of the type, so None is always set when
            // read.
            None = new Padding(0d);
        }
    }
}
