/*
 * Abstract base for PDF color spaces, each backed by either a bare name object or an array; that
 * choice decides sharing, cloning and hash codes. Subclasses supply the family, colorant count,
 * initial value, RGB conversion and colorant names, and the base derives ranges, byte RGB, value
 * checks and text from them. Create maps an image color space type and an optional ICC profile to
 * a concrete space. FromArray and the clone methods rebuild spaces from arrays through
 * PdfColorSpaces. SetFillColor and SetLineColor write the space, the value or both to a content
 * context, and subclasses can override how the value is written.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Pdf.Content.Patterns;
using RalsaLin.Office.Pdf.Objects;
using System.Diagnostics;
using System.IO.Compression;

namespace RalsaLin.Office.Pdf.Content.Colors
{
    internal abstract class PdfColorSpace : PdfContentResource
    {
        /// <summary>
        /// Describes a required dictionary item inside a color space array; subclasses use it to
        /// read their parameter dictionary, as the Lab space does at index 1.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected static readonly PdfArrayItemInfo DictionaryItemInfo = new PdfArrayItemInfo(
            PdfValueTypes.Dictionary, 152, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfArrayItemInfo NameItemInfo = new PdfArrayItemInfo(
            PdfValueTypes.Name, 152, PdfValueOptions.Required);

        public abstract PdfColorSpaceFamily Family { get; }
        public abstract int ColorantCount { get; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal abstract PdfColorValue InitialValue { get; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal abstract PdfBasicObject NameOrArray { get; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal virtual bool IsDeviceFamily => false;

        /// <summary>
        /// Defaults to ColorantCount; spaces that wrap another space override it to report a larger
        /// count when the wrapped space needs one.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal virtual int MaxColorantCount => ColorantCount;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal virtual DoubleInterval[] Range
        {
            get
            {
                var count = ColorantCount;
                // Cached defaults exist for counts 1 to 4; count 0 hits a null entry and
                // returns null, counts of 5 or more build a fresh all-unit array.
                if (count < defaulRanges.Length)
                    return defaulRanges[count];

                var values = new DoubleInterval[count];
                for (int i = 0; i < values.Length; i++)
                    values[i] = DoubleInterval.Unit;

                return values;
            }
        }

        /// <summary>
        /// Indexed by colorant count. Range returns these arrays themselves, so every caller with
        /// the same count gets the same instance, and a write to one would change the default for
        /// all spaces.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly DoubleInterval[][] defaulRanges = {
            null,
            new[] {DoubleInterval.Unit},
            new[] { DoubleInterval.Unit, DoubleInterval.Unit },
            new[] { DoubleInterval.Unit, DoubleInterval.Unit, DoubleInterval.Unit },
            new[] { DoubleInterval.Unit, DoubleInterval.Unit, DoubleInterval.Unit, DoubleInterval.Unit } };

        /// <summary>
        /// A space represented by a bare name counts as shared, so it is never cloned per document;
        /// array-based spaces are not singletons.
        /// </summary>
        internal override bool IsSingleton => NameOrArray.ObjectType == PdfBasicObjectType.Name;
        internal abstract bool TryConvertToRgb(PdfColorValue value, out double red, out double green, out double blue);
        internal abstract string GetColorantName(int colorantIndex);

        public static PdfColorSpace DeviceGray => PdfDeviceGrayColorSpace.Instance;
        public static PdfColorSpace DeviceRGB => PdfDeviceRGBColorSpace.Instance;
        public static PdfColorSpace DeviceCMYK => PdfDeviceCMYKColorSpace.Instance;
        public static PdfColorSpace Pattern => PdfPatternColorSpace.Instance;

        private protected PdfColorSpace()
        {
        }

        /// <summary>
        /// Reads a numeric array entry from a parameter dictionary and returns null when the entry
        /// is absent. A number collection already attached to the array is reused; otherwise the
        /// array is wrapped in a new one.
        /// </summary>
        private protected static IList<double> GetParameter(PdfDictionary parameters, PdfDictionaryEntryInfo entryInfo)
        {
            var array = (PdfArray)parameters[entryInfo];
            if (array == null)
                return null;

            return array.AttachedObject as PdfNumberCollection ??
                new PdfNumberCollection(array, null);
        }

        public static PdfColorSpace FromArray(PdfArray array)
        {
            if (array == null)
                throw new ArgumentNullException(nameof(array));

            return PdfColorSpaces.FromArray(array);
        }

        /// <summary>
        /// A supplied profile yields an ICC-based space with 1, 3 or 4 components; without one,
        /// Gray and Rgb fall back to the device spaces. CMYK without a profile still becomes an
        /// ICC-based CMYK space rather than DeviceCMYK. Indexed always receives both the palette
        /// and the profile, and any other type yields null.
        /// </summary>
        internal static PdfColorSpace Create(ColorSpaceType colorSpaceType, Color[] palette, byte[] colorProfile, bool isColorProfileZlibCompressed)
        {
            switch (colorSpaceType)
            {
                case ColorSpaceType.Gray:
                    return colorProfile != null ? PdfICCBasedColorSpace.Create(1, colorProfile, isColorProfileZlibCompressed) : PdfColorSpace.DeviceGray;

                case ColorSpaceType.Rgb:
                    return colorProfile != null ? PdfICCBasedColorSpace.Create(3, colorProfile, isColorProfileZlibCompressed) : PdfColorSpace.DeviceRGB;

                case ColorSpaceType.Cmyk:
                    return colorProfile != null ? PdfICCBasedColorSpace.Create(4, colorProfile, isColorProfileZlibCompressed) : PdfICCBasedColorSpace.CreateCmyk();

                case ColorSpaceType.Indexed:
                    return PdfIndexedColorSpace.Create(palette, colorProfile, isColorProfileZlibCompressed);

                default:
                    return null;
            }
        }

        // From PdfContentResource class

        private protected sealed override PdfContentResource CloneIfNeededCore(PdfDocument document)
            => CloneIfNeeded(document);

        /// <summary>
        /// Name-based spaces come back unchanged. For an array, VerifyOrSetOrClone decides whether
        /// the target document needs a copy; when it reports one, a new space is built from the
        /// copied array, otherwise this instance is kept.
        /// </summary>
        internal PdfColorSpace CloneIfNeeded(PdfDocument document)
        {
            if (IsSingleton)
                return this;

            PdfBasicContainer obj;
            if (VerifyOrSetOrClone((PdfArray)NameOrArray, document, true, out obj))
                return PdfColorSpaces.FromArray((PdfArray)obj);

            return this;
        }

        // From PdfContentResource class (ResourceKey properties)

        internal override PdfResourceKey ResourceKey
        {
            get => base.ResourceKey;
            set => base.ResourceKey = value;
        }

        /// <summary>
        /// Name-based spaces are returned as they are; an array-based space is rebuilt around the
        /// array the clone context supplies for it.
        /// </summary>
        internal PdfColorSpace Clone(PdfCloneContext context)
        {
            var nameOrArray = NameOrArray;
            if (nameOrArray.ObjectType == PdfBasicObjectType.Name)
                return this;

            var array = (PdfArray)nameOrArray;
            return PdfColorSpaces.FromArray((PdfArray)context.GetOrClone(array));
        }

        /// <summary>
        /// Each channel goes through TryConvertToRgb and then Color.ToByte. On failure all three
        /// bytes are zero and false is returned, so callers must check the result rather than treat
        /// black as a converted color.
        /// </summary>
        internal virtual bool TryConvertToDeviceRgb(PdfColorValue value, out byte red, out byte green, out byte blue)
        {
            double r, g, b;
            if (TryConvertToRgb(value, out r, out g, out b))
            {
                red = Color.ToByte(r);
                green = Color.ToByte(g);
                blue = Color.ToByte(b);
                return true;
            }
            red = 0;
            green = 0;
            blue = 0;
            return false;
        }

        /// <summary>
        /// Clamps into the interval: 150 against [-100, 100] gives 100, and 0 against [10, 20]
        /// gives 10.
        /// </summary>
        private protected static double AdjustColorant(double value, DoubleInterval range)
        {
            return Math.Max(Math.Min(value, range.Max), range.Min);
        }

        /// <summary>
        /// By default a value fits only with exactly this space's colorant count and no pattern;
        /// the pattern spaces override this rule.
        /// </summary>
        internal virtual bool CheckValue(PdfColorValue value)
        {
            return value.ColorantCount == ColorantCount && value.Pattern == null;
        }
        public override string ToString()
        {
            return Family.ToString();
        }

        public sealed override bool Equals(object obj)
        {
            return ReferenceEquals(this, obj);
        }

        /// <summary>
        /// Equals is reference equality. Name-based spaces hash by family, and array-based ones use
        /// the identity hash, which keeps equal objects hashing alike.
        /// </summary>
        public sealed override int GetHashCode()
        {
            return NameOrArray.ObjectType != PdfBasicObjectType.Name ?
                base.GetHashCode() :
                Family.GetHashCode();
        }

        /// <summary>
        /// Each colorant adds "name = value; ", so a Lab value 50, 0, 0 gives "L* = 50; a* = 0; b*
        /// = 0". When a pattern is present its text follows; otherwise the trailing "; " is
        /// trimmed.
        /// </summary>
        internal string ToStringValue(PdfColorValue obj)
        {
            if (obj == null)
                return string.Empty;

            var sb = StringBuilderCache.Acquire(16);
            for (int i = 0; i < ColorantCount; i++)
                sb.AppendFormat("{0} = {1}; ", GetColorantName(i), obj[i]);

            if (obj.Pattern != null)
                sb.AppendFormat("Pattern = {0}", obj.Pattern.ToString());
            else
                sb.Length -= 2;

            return StringBuilderCache.ReleaseAndToString(sb);
        }

        /// <summary>
        /// The space is written before the value because in PDF content a color space operator
        /// resets the current color to that space's initial value. With setSpace false only the
        /// value is written, and with both flags false nothing is written.
        /// </summary>
        internal virtual void SetFillColor(IPdfContentContext context, bool setSpace, bool setValue, PdfColorValue value)
        {
            if (setSpace)
            {
                context.SetFillColorSpace(this);
                if (setValue)
                    SetFillColorValue(context, value);
            }

            else if (setValue)
                SetFillColorValue(context, value);
        }

        /// <summary>
        /// Same order as SetFillColor, applied to the stroking color.
        /// </summary>
        internal virtual void SetLineColor(IPdfContentContext context, bool setSpace, bool setValue, PdfColorValue value)
        {
            if (setSpace)
            {
                context.SetLineColorSpace(this);
                if (setValue)
                    SetLineColorValue(context, value);
            }

            else if (setValue)
                SetLineColorValue(context, value);
        }

        /// <summary>
        /// Writes the colorant values only; the pattern-based spaces override this to pass their
        /// pattern as well.
        /// </summary>
        private protected virtual void SetFillColorValue(IPdfContentContext context, PdfColorValue value)
        {
            context.SetFillColor(value);
        }

        private protected virtual void SetLineColorValue(IPdfContentContext context, PdfColorValue value)
        {
            context.SetLineColor(value);
        }
    }
}
