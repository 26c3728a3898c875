using System;
using System.Diagnostics;
using System.Collections.Generic;
using RalsaLin.Drawing;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content.Colors
{
    /// <summary>
    /// Represents the base class for colorspaces
    /// </summary>
    /// <remarks>
    /// <para>The following are the available color space families :</para>
    /// <list type="bullet">
    /// <item><description><see cref="PdfColorSpaceFamily.DeviceGray">Device Gray</see></description></item>
    /// <item><description><see cref="PdfColorSpaceFamily.DeviceRGB">Device RGB</see></description></item>
    /// <item><description><see cref="PdfColorSpaceFamily.DeviceCMYK">Device CMYK</see></description></item>
    /// <item><description><see cref="PdfColorSpaceFamily.Lab">Lab</see></description></item>
    /// <item><description><see cref="PdfColorSpaceFamily.Indexed">Indexed</see></description></item>
    /// <item><description><see cref="PdfColorSpaceFamily.Separation">Separation</see></description></item>
    /// <item><description><see cref="PdfColorSpaceFamily.ICCBased">ICC based</see></description></item>
    /// </list>
    /// <para>Every implementation of a PDF processor shall have a <see cref="PdfColorSpace.DeviceGray">Device Gray</see>, <see cref="PdfColorSpace.DeviceRGB">Device RGB</see>, 
    /// and <see cref="PdfColorSpace.DeviceCMYK">Device CMYK</see> color space. Other color spaces are optional.</para>
    /// <para><b>Specification :</b> Adobe PDF Reference 6th edition,  4.5 Colour 
    /// Spaces</para>
    /// </remarks>
    internal abstract class PdfColorSpace : PdfContentResource
    {
        // ----- fields -----

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfArrayItemInfo NameItemInfo = new PdfArrayItemInfo(PdfValueTypes.Name, 152, PdfValueOptions.Required);

        /// <summary>
        /// Parameter dictionaries sit at index 1 of a colour space array.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected static readonly PdfArrayItemInfo DictionaryItemInfo = new PdfArrayItemInfo(PdfValueTypes.Dictionary, 152, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly DoubleInterval[][] defaulRanges = { null, new[] { DoubleInterval.Unit }, new[] { DoubleInterval.Unit, DoubleInterval.Unit }, new[] { DoubleInterval.Unit, DoubleInterval.Unit, DoubleInterval.Unit }, new[] { DoubleInterval.Unit, DoubleInterval.Unit, DoubleInterval.Unit, DoubleInterval.Unit } };


        // ----- public properties -----

        /// <summary>
        /// Gets the colorspace's family type.
        /// </summary>
        /// <value>The family type.</value>
        public abstract PdfColorSpaceFamily Family
        {
            get;
        } // Family

        /// <summary>
        /// The number of colorants in a color collection.
        /// </summary>
        /// <value>The number of colorants.</value>
        public abstract int ColorantCount
        {
            get;
        } // ColorantCount

        /// <summary>
        /// Gets the device gray color space.
        /// </summary>
        /// <value>The device gray color space.</value>
        public static PdfColorSpace DeviceGray => PdfDeviceGrayColorSpace.Instance;

        /// <summary>
        /// Gets the device RGB color space.
        /// </summary>
        /// <value>The device RGB color space.</value>
        public static PdfColorSpace DeviceRGB => PdfDeviceRGBColorSpace.Instance;

        /// <summary>
        /// Gets the device CMYK color space.
        /// </summary>
        /// <value>The device CMYK color space.</value>
        public static PdfColorSpace DeviceCMYK => PdfDeviceCMYKColorSpace.Instance;

        /// <summary>
        /// Gets the Pattern color space.
        /// </summary>
        /// <value>The pattern color space.</value>
        public static PdfColorSpace Pattern => PdfPatternColorSpace.Instance;


        // ----- internal properties -----

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal virtual bool IsDeviceFamily
        {
            get { return false; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal virtual int MaxColorantCount
        {
            get { return ColorantCount; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal virtual DoubleInterval[] Range
        {
            get {
                int colorantCount = ColorantCount;
                if (colorantCount < defaulRanges.Length) return defaulRanges[colorantCount];
                var result = new DoubleInterval[colorantCount];
                // A count of 5 or more gets a fresh array of unit intervals on each call.
                for (int i = 0; i < result.Length; i++) result[i] = DoubleInterval.Unit;
                return result;

            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal abstract PdfColorValue InitialValue
        {
            get;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal abstract PdfBasicObject NameOrArray
        {
            get;
        }

        /// <summary>
        /// Spaces written by name are shared singletons; spaces written as arrays belong to a
        /// document.
        /// </summary>
        internal override bool IsSingleton => NameOrArray.ObjectType == PdfBasicObjectType.Name;

        internal override PdfResourceKey ResourceKey
        {
            get => base.ResourceKey;
            set => base.ResourceKey = value;
        }


        // ----- constructors & destructors -----

        private protected PdfColorSpace()
        {
        } // .ctor()


        // ----- methods -----
        // ----- public   methods -----

        internal virtual bool TryConvertToDeviceRgb(PdfColorValue value, out byte red, out byte green, out byte blue)
        {
            if (TryConvertToRgb(value, out double r, out double g, out double b)) {
                // Components are turned to bytes by Color.ToByte; on failure the outputs stay
                // black and false is returned.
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
        /// Creates a color space based on the specified <see cref="PdfArray">array</see>.
        /// </summary>
        /// <param name="array">The <see cref="PdfArray">array</see> to create the color space.</param>
        /// <returns>The <see cref="PdfColorSpace">color space</see> based on the specified <see cref="PdfArray">array</see>.</returns>
        public static PdfColorSpace FromArray(PdfArray array)
        {
            if (array == null) throw new ArgumentNullException(nameof(array));
            return PdfColorSpaces.FromArray(array);
        } // FromArray()

        /// <summary>
        /// Returns a <see cref="System.String" /> that represents this instance.
        /// </summary>
        /// <returns>
        /// A <see cref="System.String" /> that represents this instance.
        /// </returns>
        public override string ToString()
        {
            return Family.ToString();
        } // ToString()

        /// <summary>
        /// Determines whether the specified <see cref="System.Object" />, is equal to this instance.
        /// </summary>
        /// <param name="obj">The <see cref="System.Object" /> to compare with this instance.</param>
        /// <returns>
        ///   <c>true</c> if the specified <see cref="System.Object" /> is equal to this instance; otherwise, <c>false</c>.
        /// </returns>
        public sealed override bool Equals(object obj)
        {
            // Identity equality. The hash below stays consistent with it because a space written
            // by name is a single instance per family.
            return ReferenceEquals(this, obj);
        } // Equals()

        /// <summary>
        /// Returns a hash code for this instance.
        /// </summary>
        /// <returns>
        /// A hash code for this instance, suitable for use in hashing algorithms and data structures like a hash table.
        /// </returns>
        public sealed override int GetHashCode()
        {
            return NameOrArray.ObjectType == PdfBasicObjectType.Name ? Family.GetHashCode() : base.GetHashCode();
        } // GetHashcode()


        // ----- internal methods -----

        internal static PdfColorSpace Create(ColorSpaceType colorSpaceType, Color[] palette, byte[] colorProfile, bool isColorProfileZlibCompressed)
        {
            switch (colorSpaceType) {
                case ColorSpaceType.Gray:
                    return colorProfile == null ? DeviceGray : PdfICCBasedColorSpace.Create(1, colorProfile, isColorProfileZlibCompressed);
                case ColorSpaceType.Rgb:
                    return colorProfile == null ? DeviceRGB : PdfICCBasedColorSpace.Create(3, colorProfile, isColorProfileZlibCompressed);
                case ColorSpaceType.Cmyk:
                    // CMYK without a profile builds an ICC-based space instead of returning
                    // DeviceCMYK.
                    return colorProfile == null ? PdfICCBasedColorSpace.CreateCmyk() : PdfICCBasedColorSpace.Create(4, colorProfile, isColorProfileZlibCompressed);
                case ColorSpaceType.Indexed:
                    return PdfIndexedColorSpace.Create(palette, colorProfile, isColorProfileZlibCompressed);
            }
            // Unrecognised types return null rather than throwing.
            return null;
        } // Create()

        private protected static IList<double> GetParameter(PdfDictionary parameters, PdfDictionaryEntryInfo entryInfo)
        {
            PdfArray array = (PdfArray)parameters[entryInfo];
            if (array == null) return null;
            // The number collection attached to the array is reused when there is one; otherwise a
            // new wrapper is created.
            return array.AttachedObject as PdfNumberCollection ?? new PdfNumberCollection(array, null);
        } // GetParameter()

        /// <summary>
        /// Clamps the value to the specified range.
        /// </summary>
        /// <param name="value">The value.</param>
        /// <param name="range">The range.</param>
        /// <returns>System.Double.</returns>
        private protected static double AdjustColorant(double value, DoubleInterval range)
        {
            // Min then Max: a value above Max becomes Max, one below Min becomes Min, e.g. 120 in
            // 0..100 gives 100.
            return Math.Max(Math.Min(value, range.Max), range.Min);
        } // AdjustColorant()

        internal virtual bool CheckValue(PdfColorValue value)
        {
            // By default, plain colours must match the colorant count and carry no pattern.
            return value.ColorantCount == ColorantCount && value.Pattern == null;
        } // CheckValue()

        internal abstract bool TryConvertToRgb(PdfColorValue value, out double red, out double green, out double blue);

        internal abstract string GetColorantName(int colorantIndex);

        internal string ToStringValue(PdfColorValue obj)
        {
            if (obj == null) return string.Empty;

            var builder = StringBuilderCache.Acquire();

            for (int i = 0; i < ColorantCount; i++) builder.AppendFormat("{0} = {1}; ", GetColorantName(i), obj[i]);
            if (obj.Pattern != null) builder.AppendFormat("Pattern = {0}", obj.Pattern);
            else if (builder.Length >= 2) builder.Length -= 2;

            return StringBuilderCache.ReleaseAndToString(builder);
        } // ToStringValue()

        private protected sealed override PdfContentResource CloneIfNeededCore(PdfDocument document)
        {
            return CloneIfNeeded(document);
        }

        internal PdfColorSpace CloneIfNeeded(PdfDocument document)
        {
            // Singletons are shared by every document, so they are returned as they are.
            if (IsSingleton) return this;
            // When the array had to be cloned into the document, a new space is built from the
            // clone; otherwise this one is kept.
            return VerifyOrSetOrClone(((PdfArray)NameOrArray), document, true, out var vc) ? PdfColorSpaces.FromArray(((PdfArray)vc)) : this;
        } // CloneIfNeeded()

        internal PdfColorSpace Clone(PdfCloneContext context)
        {
            var nameOrArray = NameOrArray;
            // Name-based spaces are never copied; only array-based ones go through the clone
            // context, so arrays shared by several references are cloned once.
            if (nameOrArray.ObjectType == PdfBasicObjectType.Name) return this;
            PdfArray array = (PdfArray)nameOrArray;
            return PdfColorSpaces.FromArray((PdfArray)context.GetOrClone(array));
        } // Clone()

        internal virtual void SetFillColor(IPdfContentContext context, bool setSpace, bool setValue, PdfColorValue value)
        {
            if (setSpace) {
                // The space is set before the value, so the value is read in the new space.
                context.SetFillColorSpace(this);
                if (setValue) {
                    SetFillColorValue(context, value);
                }
            } else {
                if (setValue) {
                    SetFillColorValue(context, value);
                }
            }
        } // SetFillColor()

        internal virtual void SetLineColor(IPdfContentContext context, bool setSpace, bool setValue, PdfColorValue value)
        {
            if (setSpace) {
                context.SetLineColorSpace(this);
                if (setValue) {
                    SetLineColorValue(context, value);
                }
            } else {
                if (setValue) {
                    SetLineColorValue(context, value);
                }
            }
        } // SetLineColor()

        private protected virtual void SetFillColorValue(IPdfContentContext context, PdfColorValue value)
        {
            context.SetFillColor(value);
        } // SetFillColorValue()

        private protected virtual void SetLineColorValue(IPdfContentContext context, PdfColorValue value)
        {
            context.SetLineColor(value);
        } // SetLineColorValue()

    } // class PdfColorSpace
}
