/*
 * Holds one snapshot of graphics, color and text drawing parameters as a mutable object that can
 * be cloned, compared and hashed by value. Default builds a fresh state with the starting values,
 * and Clone copies every parameter into a new unfrozen instance. The To...Color methods turn the
 * current color space name and component array into an opaque ARGB integer. Equality and hashing
 * walk the same set of fields, comparing arrays element by element and the font by reference.
 * Freeze sets a flag that IsFrozen reports and that makes GetHashCode cache its first result.
 */
using System;
using System.Diagnostics;
using System.Linq;
using System.Windows.Media;

namespace External.Fixed.Content
{
    internal sealed class DrawingState : IEquatable<DrawingState>
    {
        /// <summary>
        /// Shared array instances reused as initial values. Because many states hold the very same
        /// objects, AreDoubleArraysEqual can settle those comparisons by reference without scanning
        /// elements.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static readonly double[] EmptyArray = new double[0];
        /// <summary>
        /// One component, the count ToArgbColor reads for DeviceGray; as a gray value of 0 it
        /// converts to opaque black.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static readonly double[] SingleZeroArray = new double[] { 0 };
        /// <summary>
        /// Three components, the count ToArgbColor reads for DeviceRGB; all zero converts to opaque
        /// black.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static readonly double[] TripleZeroArray = new double[] { 0, 0, 0 };
        /// <summary>
        /// Four components, the count read for DeviceCMYK; with the last component 1, every channel
        /// becomes 1 - min(1, 0 + 1) = 0, so this also converts to opaque black.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static readonly double[] QuadrupleZeroLastOneArray = new double[] { 0, 0, 0, 1 };

        /// <summary>
        /// Set by Freeze and never cleared; Clone does not copy it, so a clone starts unfrozen.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private bool isFrozen;
        /// <summary>
        /// Null until the first GetHashCode call made while frozen, which fills it.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private int? hashCode;

        // Graphical state
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private Matrix transform;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private double lineWidth;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private int lineCap;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private int lineJoin;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private double miterLimit;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private double[] dashArray;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private double dashPhase;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private string renderingIntent;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private double flatness;

        // Color state (non-clipping)
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private string colorSpaceStroking;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private string colorSpaceNonStroking;
        /// <summary>
        /// ToArgbColor reads these according to the matching color space string, so each array must
        /// hold at least as many entries as its space needs (1, 3 or 4) or the indexing throws.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private double[] colorStroking;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private double[] colorNonStroking;

        // Text state
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private double textCharSpace;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private double textWordSpace;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private double textHorizontalScale;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private double textLeading;
        /// <summary>
        /// StructuralEquals compares this by reference, so two states match only when they hold the
        /// same Font object.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private Font textFont;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private double textFontSize;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private int textRenderMode;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private double textRise;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private bool textKnockout;

        public DrawingState()
        {
        }

        private DrawingState(DrawingState source)
        {
            // Field-by-field copy used by Clone; isFrozen and hashCode stay at their defaults, so
            // the copy is unfrozen and computes its own hash.
            this.transform = source.transform;
            this.lineWidth = source.lineWidth;
            this.lineCap = source.lineCap;
            this.lineJoin = source.lineJoin;
            this.miterLimit = source.miterLimit;
            // Arrays are copied by reference, so the clone and the source share the same array
            // objects, and an element changed in place would show through both states.
            this.dashArray = source.dashArray; // Frozen
            this.dashPhase = source.dashPhase;
            this.renderingIntent = source.renderingIntent;
            this.flatness = source.flatness;
            this.colorSpaceStroking = source.colorSpaceStroking;
            this.colorSpaceNonStroking = source.colorSpaceNonStroking;
            this.colorStroking = source.colorStroking; // Frozen
            this.colorNonStroking = source.colorNonStroking; // Frozen
            this.textCharSpace = source.textCharSpace;
            this.textWordSpace = source.textWordSpace;
            this.textHorizontalScale = source.textHorizontalScale;
            this.textLeading = source.textLeading;
            this.textFont = source.textFont; // Immutable
            this.textFontSize = source.textFontSize;
            this.textRenderMode = source.textRenderMode;
            this.textRise = source.textRise;
            this.textKnockout = source.textKnockout;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static DrawingState Default
        {
            get
            {
                // Returns a new object on each call, so a caller can change it without affecting
                // later defaults. Fields not listed keep their type defaults: lineCap, lineJoin,
                // dashPhase, char and word spacing, leading, font size, render mode and rise are
                // 0, and textFont is null.
                return new DrawingState()
                {
                    transform = Matrix.Identity,
                    lineWidth = 1,
                    miterLimit = 10,
                    dashArray = EmptyArray,
                    renderingIntent = "RelativeColorimetric",
                    flatness = 1,
                    colorSpaceStroking = "DeviceGray",
                    colorSpaceNonStroking = "DeviceGray",
                    colorStroking = SingleZeroArray,
                    colorNonStroking = SingleZeroArray,
                    textHorizontalScale = 100,
                    textKnockout = true
                };
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public bool IsFrozen
        {
            get { return this.isFrozen; }
        }

        public Matrix Transform
        {
            get { return this.transform; }
            set { Set(ref this.transform, value); }
        }

        public double LineWidth
        {
            get { return this.lineWidth; }
            set { Set(ref this.lineWidth, value); }
        }

        public int LineCap
        {
            get { return this.lineCap; }
            set { Set(ref this.lineCap, value); }
        }

        public int LineJoin
        {
            get { return this.lineJoin; }
            set { Set(ref this.lineJoin, value); }
        }

        public double MiterLimit
        {
            get { return this.miterLimit; }
            set { Set(ref this.miterLimit, value); }
        }

        /// <summary>
        /// The setter stores the caller's array itself, not a copy.
        /// </summary>
        public double[] DashArray
        {
            get { return this.dashArray; }
            set { Set(ref this.dashArray, value); }
        }

        public double DashPhase
        {
            get { return this.dashPhase; }
            set { Set(ref this.dashPhase, value); }
        }

        public string RenderingIntent
        {
            get { return this.renderingIntent; }
            set { Set(ref this.renderingIntent, value); }
        }

        public double Flatness
        {
            get { return this.flatness; }
            set { Set(ref this.flatness, value); }
        }

        public string ColorSpaceStroking
        {
            get { return this.colorSpaceStroking; }
            set { Set(ref this.colorSpaceStroking, value); }
        }

        public string ColorSpaceNonStroking
        {
            get { return this.colorSpaceNonStroking; }
            set { Set(ref this.colorSpaceNonStroking, value); }
        }

        public double[] ColorStroking
        {
            get { return this.colorStroking; }
            set { Set(ref this.colorStroking, value); }
        }

        public double[] ColorNonStroking
        {
            get { return this.colorNonStroking; }
            set { Set(ref this.colorNonStroking, value); }
        }

        public double TextCharSpace
        {
            get { return this.textCharSpace; }
            set { Set(ref this.textCharSpace, value); }
        }

        public double TextWordSpace
        {
            get { return this.textWordSpace; }
            set { Set(ref this.textWordSpace, value); }
        }

        public double TextHorizontalScale
        {
            get { return this.textHorizontalScale; }
            set { Set(ref this.textHorizontalScale, value); }
        }

        public double TextLeading
        {
            get { return this.textLeading; }
            set { Set(ref this.textLeading, value); }
        }

        public Font TextFont
        {
            get { return this.textFont; }
            set { Set(ref this.textFont, value); }
        }

        public double TextFontSize
        {
            get { return this.textFontSize; }
            set { Set(ref this.textFontSize, value); }
        }

        public int TextRenderMode
        {
            get { return this.textRenderMode; }
            set { Set(ref this.textRenderMode, value); }
        }

        public double TextRise
        {
            get { return this.textRise; }
            set { Set(ref this.textRise, value); }
        }

        public bool TextKnockout
        {
            get { return this.textKnockout; }
            set { Set(ref this.textKnockout, value); }
        }

        /// <summary>
        /// Reads the same non-stroking color as ToFillColor but passes foreground true, so an
        /// unrecognised color space gives opaque black instead of null.
        /// </summary>
        public int? ToFontColor()
        {
            return ToArgbColor(this.colorSpaceNonStroking, this.colorNonStroking, true);
        }

        /// <summary>
        /// Stroking counterpart of ToFontColor; an unrecognised color space here also falls back to
        /// opaque black.
        /// </summary>
        public int? ToStrokeColor()
        {
            return ToArgbColor(this.colorSpaceStroking, this.colorStroking, true);
        }

        /// <summary>
        /// Passes foreground false, so any color space other than the three device spaces,
        /// including null, returns null.
        /// </summary>
        public int? ToFillColor()
        {
            return ToArgbColor(this.colorSpaceNonStroking, this.colorNonStroking, false);
        }

        /// <summary>
        /// Each component is expected in 0..1 and is scaled to a 0..255 channel with Math.Round,
        /// which rounds halves to even: a gray of 0.5 gives 127.5, which becomes 128.
        /// </summary>
        private static int? ToArgbColor(string colorSpace, double[] color, bool foreground)
        {
            byte r;
            byte g;
            byte b;
            switch (colorSpace)
            {
                case "DeviceGray":
                    r = (byte)Math.Round(color[0] * 255);
                    g = r;
                    b = r;
                    break;
                case "DeviceRGB":
                    r = (byte)Math.Round(color[0] * 255);
                    g = (byte)Math.Round(color[1] * 255);
                    b = (byte)Math.Round(color[2] * 255);
                    break;
                // Each ink plus black is subtracted from 1, with the sum clamped at 1. For
                // example, C = 0.25 and K = 0.25 give r = (1 - 0.5) * 255 = 127.5, which rounds to
                // 128, while C = 0.5 and K = 0.6 clamp to 1 and give r = 0.
                case "DeviceCMYK":
                    r = (byte)Math.Round((1 - Math.Min(1, color[0] + color[3])) * 255);
                    g = (byte)Math.Round((1 - Math.Min(1, color[1] + color[3])) * 255);
                    b = (byte)Math.Round((1 - Math.Min(1, color[2] + color[3])) * 255);
                    break;
                default:
                    // An unknown space draws black for foreground uses; for fills, the caller gets
                    // null.
                    if (foreground)
                    {
                        r = 0;
                        g = 0;
                        b = 0;
                    }
                    else
                    {
                        return null;
                    }
                    break;
            }

            // -0x1000000 is 0xFF000000 as a signed int, which sets alpha to 255; red, green and
            // blue fill bits 16-23, 8-15 and 0-7. For example, DeviceRGB (1, 0.5, 0) gives r 255,
            // g 128, b 0 and the int 0xFFFF8000.
            return -0x1000000 | (r << 16) | (g << 8) | b;
        }

        /// <summary>
        /// Marks the state frozen; within this class, the only effects are that IsFrozen turns true
        /// and GetHashCode caches its result from then on.
        /// </summary>
        public void Freeze()
        {
            this.isFrozen = true;
        }

        /// <summary>
        /// Returns an unfrozen copy that shares the source's arrays and font.
        /// </summary>
        public DrawingState Clone()
        {
            return new DrawingState(this);
        }

        /// <summary>
        /// Null is never equal, and the same instance short-circuits to true before the
        /// field-by-field comparison.
        /// </summary>
        public bool Equals(DrawingState other)
        {
            if (other == null)
            {
                return false;
            }
            else if (ReferenceEquals(this, other))
            {
                return true;
            }

            return StructuralEquals(other);
        }

        /// <summary>
        /// Any object that is not a DrawingState becomes null through the as cast and so compares
        /// unequal.
        /// </summary>
        public override bool Equals(object obj)
        {
            return Equals(obj as DrawingState);
        }

        /// <summary>
        /// While frozen, the hash is computed once and reused. While not frozen, it is recomputed
        /// on each call, so values changed through the setters are reflected.
        /// </summary>
        public override int GetHashCode()
        {
            if (this.isFrozen)
            {
                if (!this.hashCode.HasValue)
                {
                    this.hashCode = GetStructuralHashCode();
                }

                return this.hashCode.Value;
            }
            else
            {
                return GetStructuralHashCode();
            }
        }

        /// <summary>
        /// Single assignment point shared by every property setter; it stores the value as given,
        /// with no validation or copying.
        /// </summary>
        private void Set<T>(ref T field, T value)
        {
            field = value;
        }

        /// <summary>
        /// Checks exactly the fields that GetStructuralHashCode hashes, so equal states produce
        /// equal hashes. Doubles use ==, strings compare by value, arrays go element by element
        /// through AreDoubleArraysEqual, and the font is compared only by reference.
        /// </summary>
        private bool StructuralEquals(DrawingState other)
        {
            return
                this.transform == other.transform &&
                this.lineWidth == other.lineWidth &&
                this.lineCap == other.lineCap &&
                this.lineJoin == other.lineJoin &&
                this.miterLimit == other.miterLimit &&
                AreDoubleArraysEqual(this.dashArray, other.dashArray) &&
                this.dashPhase == other.dashPhase &&
                this.renderingIntent == other.renderingIntent &&
                this.colorSpaceStroking == other.colorSpaceStroking &&
                this.colorSpaceNonStroking == other.colorSpaceNonStroking &&
                AreDoubleArraysEqual(this.colorStroking, other.colorStroking) &&
                AreDoubleArraysEqual(this.colorNonStroking, other.colorNonStroking) &&
                this.flatness == other.flatness &&
                this.textCharSpace == other.textCharSpace &&
                this.textWordSpace == other.textWordSpace &&
                this.textHorizontalScale == other.textHorizontalScale &&
                this.textLeading == other.textLeading &&
                ReferenceEquals(this.textFont, other.textFont) &&
                this.textFontSize == other.textFontSize &&
                this.textRenderMode == other.textRenderMode &&
                this.textRise == other.textRise &&
                this.textKnockout == other.textKnockout;
        }

        private int GetStructuralHashCode()
        {
            // Seed 17 is multiplied by 31 for each field in a fixed order. A null reference field
            // adds no term at all; two equal states have nulls in the same places and so still
            // hash alike.
            int hash = 17;

            hash = (hash * 31) + this.transform.GetHashCode();
            hash = (hash * 31) + this.lineWidth.GetHashCode();
            hash = (hash * 31) + this.lineCap.GetHashCode();
            hash = (hash * 31) + this.lineJoin.GetHashCode();
            hash = (hash * 31) + this.miterLimit.GetHashCode();

            if (this.dashArray != null)
            {
                hash = (hash * 31) + GetDoubleArrayHashCode(this.dashArray);
            }

            hash = (hash * 31) + this.dashPhase.GetHashCode();

            if (this.renderingIntent != null)
            {
                hash = (hash * 31) + this.renderingIntent.GetHashCode();
            }

            hash = (hash * 31) + this.flatness.GetHashCode();

            if (this.colorSpaceStroking != null)
            {
                hash = (hash * 31) + this.colorSpaceStroking.GetHashCode();
            }

            if (this.colorSpaceNonStroking != null)
            {
                hash = (hash * 31) + this.colorSpaceNonStroking.GetHashCode();
            }

            if (this.colorStroking != null)
            {
                hash = (hash * 31) + GetDoubleArrayHashCode(this.colorStroking);
            }

            if (this.colorNonStroking != null)
            {
                hash = (hash * 31) + GetDoubleArrayHashCode(this.colorNonStroking);
            }

            hash = (hash * 31) + this.textCharSpace.GetHashCode();
            hash = (hash * 31) + this.textWordSpace.GetHashCode();
            hash = (hash * 31) + this.textHorizontalScale.GetHashCode();
            hash = (hash * 31) + this.textLeading.GetHashCode();

            // Font does not override GetHashCode, so this is the per-object hash, which matches
            // the reference comparison in StructuralEquals.
            if (this.textFont != null)
            {
                hash = (hash * 31) + this.textFont.GetHashCode();
            }

            hash = (hash * 31) + this.textFontSize.GetHashCode();
            hash = (hash * 31) + this.textRenderMode.GetHashCode();
            hash = (hash * 31) + this.textRise.GetHashCode();
            hash = (hash * 31) + this.textKnockout.GetHashCode();

            return hash;
        }

        /// <summary>
        /// The same reference, including both null, counts as equal, and exactly one null does not.
        /// Otherwise the lengths must match and each element must be == to its counterpart in
        /// order.
        /// </summary>
        private static bool AreDoubleArraysEqual(double[] a, double[] b)
        {
            if (ReferenceEquals(a, b))
            {
                return true;
            }
            else if (a == null || b == null)
            {
                return false;
            }
            else if (a.Length != b.Length)
            {
                return false;
            }

            for (int i = 0; i < a.Length; i++)
            {
                if (a[i] != b[i])
                {
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Combines elements in order inside an unchecked block, so the multiplications wrap
        /// instead of throwing. An empty array hashes to 17, and { 0 } hashes to 17 * 31 + 0 = 527,
        /// since 0.0 hashes to 0.
        /// </summary>
        private static int GetDoubleArrayHashCode(double[] a)
        {
            unchecked
            {
                int hash = 17;
                for (int i = 0; i < a.Length; i++)
                {
                    hash = (hash * 31) + a[i].GetHashCode();
                }

                return hash;
            }
        }
    }
}
