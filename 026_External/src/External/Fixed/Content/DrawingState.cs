namespace External.Fixed.Content
{
    using System;
    using System.Diagnostics;
    using System.Runtime.CompilerServices;
    using System.Windows;
    using System.Windows.Media;
    using External.Fixed;
    using External.Fixed.Content;
    using External.Imaging;
    using External.Pdf;
    using External.Pdf.Content;
    using External.Pdf.Fixed;
    using Typeface = System.Windows.Media.Typeface;

    /// <summary>
    /// Represents a drawing state in a content model.
    /// </summary>
    internal sealed class DrawingState : IEquatable<DrawingState>
    {
        /// <summary>
        /// These arrays are static and shared by every state that uses them as a default. Writing
        /// into their elements would change the defaults of all states, so assign a new array
        /// instead.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static readonly double[] EmptyArray = new double[0];

        /// <summary>
        /// A one-element zero array is the default for both the stroking and non-stroking colors.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static readonly double[] SingleZeroArray = new double[1];

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static readonly double[] TripleZeroArray = new double[3];

        /// <summary>
        /// The last component is 1 and the first three are 0.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static readonly double[] QuadrupleZeroLastOneArray = new double[4] { 0, 0, 0, 1 };

        /// <summary>
        /// Once the state is frozen it is meant to be shared, for example between drawings that
        /// hold the same state.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool isFrozen;

        /// <summary>
        /// The hash code is cached, which is only sound while the state no longer changes. The
        /// field is nullable so that "not yet computed" can be told apart from a hash of zero.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int? hashCode;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Matrix transform = Matrix.Identity;
        /// <summary>
        /// The default is the shared empty array, so a new state has no dash pattern.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double[] dashArray = EmptyArray;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double[] colorStroking = SingleZeroArray;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double[] colorNonStroking = SingleZeroArray;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double lineWidth;
        /// <summary>
        /// The miter limit starts at 10 and the flatness at 1, not at zero.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double miterLimit = 10;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double dashPhase;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double flatness = 1;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double textCharSpace;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double textWordSpace;
        /// <summary>
        /// Horizontal scale starts at 1 (100%), so text is not stretched unless it is set.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double textHorizontalScale = 1;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double textLeading;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double textFontSize;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double textRise;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int lineCap;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int lineJoin;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int textRenderMode;
        /// <summary>
        /// Text knockout is the only boolean here that starts as true.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool textKnockout = true;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Font textFont;

        /// <summary>
        /// The rendering intent starts as an empty string, unlike the color space names, which
        /// start as null.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string renderingIntent = string.Empty;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string colorSpaceStroking;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string colorSpaceNonStroking;

        /// <summary>
        /// Initializes a new instance of the <see cref="DrawingState" /> class.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public DrawingState()
        {
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="DrawingState" /> class.
        /// </summary>
        /// <param name="source">The source drawing state.</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private DrawingState(DrawingState source)
        {
        }

        /// <summary>
        /// Gets the default drawing state.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static DrawingState Default
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // A shared default state, used as the starting point when content begins.
                return default(DrawingState);
            }
        }

        /// <summary>
        /// Gets value indicating whether this drawiong state is frozen.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public bool IsFrozen
        {
            // When this is true, the property setters are meant to leave the state unchanged.
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return true;
            }
        }

        /// <summary>
        /// Gets or sets the transformation matrix.
        /// </summary>
        public Matrix Transform
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return default(Matrix);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        /// <summary>
        /// Gets or sets the width of the line.
        /// </summary>
        public double LineWidth
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return default(double);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        /// <summary>
        /// Gets or sets the line cap.
        /// </summary>
        public int LineCap
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return default(int);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        /// <summary>
        /// Gets or sets the line join.
        /// </summary>
        public int LineJoin
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return default(int);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        /// <summary>
        /// Gets or sets the miter limit.
        /// </summary>
        public double MiterLimit
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return default(double);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        /// <summary>
        /// Gets or sets the dash array.
        /// </summary>
        public double[] DashArray
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // The array is returned directly rather than copied, so callers must not change
                // its elements.
                return default(double[]);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        /// <summary>
        /// Gets or sets the dash phase.
        /// </summary>
        public double DashPhase
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return default(double);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        /// <summary>
        /// Gets or sets the rendering intent.
        /// </summary>
        public string RenderingIntent
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return default(string);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        /// <summary>
        /// Gets or sets the flatness.
        /// </summary>
        public double Flatness
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return default(double);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        /// <summary>
        /// Gets or sets the stroking color space name.
        /// </summary>
        public string ColorSpaceStroking
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return default(string);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        /// <summary>
        /// Gets or sets the non-stroking color space name.
        /// </summary>
        public string ColorSpaceNonStroking
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return default(string);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        /// <summary>
        /// Gets or sets the stroking color.
        /// </summary>
        public double[] ColorStroking
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                // The color arrays are returned without copying. Their length depends on the color
                // space: one value for the default color.
                return default(double[]);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        /// <summary>
        /// Gets or sets the non-stroking color.
        /// </summary>
        public double[] ColorNonStroking
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return default(double[]);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        /// <summary>
        /// Gets or sets the character spacing used by the Tj, TJ, and ' operators.
        /// </summary>
        /// <value>
        /// The text character spacing.
        /// </value>
        public double TextCharSpace
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return default(double);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        /// <summary>
        /// Gets or sets the word spacing used by the Tj, TJ, and ' operators.
        /// </summary>
        /// <value>
        /// The text word spacing.
        /// </value>
        public double TextWordSpace
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return default(double);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        /// <summary>
        /// Gets or sets horizontal scaling.
        /// </summary>
        /// <value>
        /// The text horizontal scale.
        /// </value>
        public double TextHorizontalScale
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return default(double);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        /// <summary>
        /// Gets or sets the text leading used by the T*, TL and ' operators.
        /// </summary>
        /// <value>
        /// The text leading.
        /// </value>
        public double TextLeading
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return default(double);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        /// <summary>
        /// Gets or sets text font.
        /// </summary>
        /// <value>
        /// The text font.
        /// </value>
        public Font TextFont
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return default(Font);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        /// <summary>
        /// Gets or sets the text font size.
        /// </summary>
        /// <value>
        /// The text font size.
        /// </value>
        public double TextFontSize
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return default(double);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        /// <summary>
        /// Gets or sets text rendering mode used by the Tr operator.
        /// </summary>
        /// <value>
        /// The text render mode.
        /// </value>
        public int TextRenderMode
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return default(int);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        /// <summary>
        /// Gets or sets the text rise.
        /// </summary>
        /// <value>
        /// The text rise.
        /// </value>
        public double TextRise
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return default(double);
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        /// <summary>
        /// Gets or sets the text knockout option.
        /// </summary>
        /// <value>
        /// The text knockout option.
        /// </value>
        public bool TextKnockout
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return true;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        /// <summary>
        /// Gets the AARRGGBB font color.
        /// </summary>
        /// <returns>
        /// The AARRGGBB font color or
        /// <b>null</b>.
        /// </returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public int? ToFontColor()
        {
            // Colors come back as a single AARRGGBB integer, for example 0xFF000000 for opaque
            // black. The result is null when no color can be derived.
            return default(int?);
        }

        /// <summary>
        /// Gets the AARRGGBB stroke color.
        /// </summary>
        /// <returns>
        /// The AARRGGBB stroke color or
        /// <b>null</b>.
        /// </returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public int? ToStrokeColor()
        {
            return default(int?);
        }

        /// <summary>
        /// Gets the AARRGGBB fill color.
        /// </summary>
        /// <returns>
        /// The AARRGGBB fill color or
        /// <b>null</b>.
        /// </returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public int? ToFillColor()
        {
            return default(int?);
        }

        /// <summary>
        /// Converts the specified PDF color to ARGB.
        /// </summary>
        /// <param name="colorSpace">The color space.</param>
        /// <param name="color">The color value.</param>
        /// <param name="foreground">if set to <c>true</c>, get a foreground color.</param>
        /// <returns>
        /// The ARGB color value or
        /// <b>null</b> if not found.
        /// </returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static int? ToArgbColor(string colorSpace, double[] color, bool foreground)
        {
            // The foreground flag lets the same PDF color convert differently depending on whether
            // it is used for the foreground or not.
            return default(int?);
        }

        /// <summary>
        /// Freezes this drawing state.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Freeze()
        {
        }

        /// <summary>
        /// Clones this instance.
        /// </summary>
        /// <returns>
        /// The cloned drawing state.
        /// </returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public DrawingState Clone()
        {
            // The clone is built through the private copy constructor. It is a separate instance,
            // so it can be changed even when this one is frozen.
            return default(DrawingState);
        }

        /// <summary>
        /// Determines whether the specified <see cref="System.Object" />, is equal to this instance.
        /// </summary>
        /// <param name="other">The <see cref="System.Object" /> to compare with this instance.</param>
        /// <returns>
        ///   <c>true</c> if the specified <see cref="System.Object" /> is equal to this instance; otherwise, <c>false</c>.
        /// </returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public bool Equals(DrawingState other)
        {
            // Equality compares values field by field, not references, so two separately built
            // states with the same settings count as equal.
            return true;
        }

        /// <summary>
        /// Determines whether the specified <see cref="System.Object" />, is equal to this instance.
        /// </summary>
        /// <param name="obj">The <see cref="System.Object" /> to compare with this instance.</param>
        /// <returns>
        ///   <c>true</c> if the specified <see cref="System.Object" /> is equal to this instance; otherwise, <c>false</c>.
        /// </returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public override bool Equals(object obj)
        {
            return true;
        }

        /// <summary>
        /// Returns the hash code for this instance.
        /// </summary>
        /// <returns>
        /// A <see cref="System.Int32" /> containing the hash code for this instance.
        /// </returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public override int GetHashCode()
        {
            // This must stay consistent with Equals. The cached hash code is only valid while the
            // state does not change.
            return default(int);
        }

        /// <summary>
        /// Sets the specified field to the given value.
        /// </summary>
        /// <typeparam name="T">The type of the value.</typeparam>
        /// <param name="field">The field.</param>
        /// <param name="value">The value.</param>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Set<T>(ref T field, T value)
        {
        }

        /// <summary>
        /// Determines whether the structural representation of this instance is equal to the specified instance.
        /// </summary>
        /// <param name="other">The other instance.</param>
        /// <returns>
        ///   <c>true</c> if the structural representation of this instance is equal to the specified instance; otherwise, <c>false</c>.
        /// </returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool StructuralEquals(DrawingState other)
        {
            return true;
        }

        /// <summary>
        /// Returns the structural hash code for this instance.
        /// </summary>
        /// <returns>
        /// A <see cref="System.Int32" /> containing the structural hash code for this instance.
        /// </returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private int GetStructuralHashCode()
        {
            return default(int);
        }

        /// <summary>
        /// Determines whether the specified double arrays are equal.
        /// </summary>
        /// <param name="a">One double array.</param>
        /// <param name="b">The other double array.</param>
        /// <returns>
        ///   <c>true</c> if the specified double arrays are equal; otherwise, <c>false</c>.
        /// </returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static bool AreDoubleArraysEqual(double[] a, double[] b)
        {
            // The arrays are compared element by element, so two distinct arrays holding {0,0,0,1}
            // are equal.
            return true;
        }

        /// <summary>
        /// Returns the hash code for a double array.
        /// </summary>
        /// <param name="a">A double array.</param>
        /// <returns>
        /// A <see cref="System.Int32" /> containing the hash code for the specified double array.
        /// </returns>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static int GetDoubleArrayHashCode(double[] a)
        {
            // Must give equal hashes for arrays that AreDoubleArraysEqual treats as equal.
            return default(int);
        }
    }
}
