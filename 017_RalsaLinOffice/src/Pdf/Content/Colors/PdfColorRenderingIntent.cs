/*
 * Wraps a PDF rendering-intent name as a value type with equality. Instances are created from the
 * library's ColorRenderingIntent enum, the PDF intent enum, a raw string or an existing PdfName. A
 * default instance holds no name, and Value then reports RelativeColorimetric, so ToString,
 * Equals, GetHashCode and both operators all see that fallback.
 */
using System;
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Colors
{
    internal struct PdfColorRenderingIntent : IEquatable<PdfColorRenderingIntent>
    {
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private readonly PdfName value;


        internal static PdfColorRenderingIntent Create(ColorRenderingIntent value)
        {
            switch (value)
            {
                case ColorRenderingIntent.Perceptual: return new PdfColorRenderingIntent(PdfColorRenderingIntentType.Perceptual);
                case ColorRenderingIntent.RelativeColorimetric: return new PdfColorRenderingIntent(PdfColorRenderingIntentType.RelativeColorimetric);
                case ColorRenderingIntent.Saturation: return new PdfColorRenderingIntent(PdfColorRenderingIntentType.Saturation);
                case ColorRenderingIntent.AbsoluteColorimetric: return new PdfColorRenderingIntent(PdfColorRenderingIntentType.AbsoluteColorimetric);
                // Any value outside the four listed intents yields the default instance, which
                // Value reports as RelativeColorimetric.
                default: return default(PdfColorRenderingIntent);
            }
        }

        internal PdfColorRenderingIntent(PdfName value)
        {
            this.value = value;
        }

        public PdfColorRenderingIntent(PdfColorRenderingIntentType value)
            : this(PdfEnum.GetName(value))
        {
        }

        /// <summary>
        /// Accepts any string, so names that are not in the intent enum can still be kept.
        /// </summary>
        public PdfColorRenderingIntent(string value)
            : this(PdfName.Create(value))
        {
        }


        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        internal PdfName Value { get { return value ?? PdfEnum.GetName(PdfColorRenderingIntentType.RelativeColorimetric); } }

        /// <summary>
        /// Reads the raw field, not Value. When no enum member is found, GetValueOrDefault returns
        /// the enum's default.
        /// </summary>
        public PdfColorRenderingIntentType IntentType { get { return PdfEnum.GetEnum<PdfColorRenderingIntentType>(value).GetValueOrDefault(); } }


        public override string ToString()
        {
            return Value.ToString();
        }

        public bool Equals(PdfColorRenderingIntent other)
        {
            // Compares the effective names through Value, so a default instance is compared as the
            // RelativeColorimetric name.
            return Value.Equals(other.Value);
        }

        public override bool Equals(object obj)
        {
            // Null and boxed values of any other type are never equal.
            if (!(obj is PdfColorRenderingIntent))
                return false;

            return Equals((PdfColorRenderingIntent)obj);
        }

        public override int GetHashCode()
        {
            return Value.GetHashCode();
        }


        public static bool operator ==(PdfColorRenderingIntent first, PdfColorRenderingIntent second)
        {
            return first.Equals(second);
        }

        public static bool operator !=(PdfColorRenderingIntent first, PdfColorRenderingIntent second)
        {
            return !(first == second);
        }

    }
}
