namespace RalsaLin.Pdf.Content.Colors
{
    using System;
    using Drawing;
    using Objects;
    using System.Diagnostics;

    /// <summary>Represents a type of color conversion in a PDF document.</summary>
    internal struct PdfColorRenderingIntent : IEquatable<PdfColorRenderingIntent>
    {
        /// <summary>Creates a color rendering intent from the specified drawing intent.</summary>
        /// <param name="value">The corresponding type of the color conversion.</param>
        /// <returns>The color rendering intent.</returns>
        internal static PdfColorRenderingIntent Create(ColorRenderingIntent value)
        {
            // An unrecognised drawing intent yields the default instance, which reads as
            // RelativeColorimetric through Value.
            switch (value)
            {
                case ColorRenderingIntent.Perceptual:
                    return new PdfColorRenderingIntent(PdfColorRenderingIntentType.Perceptual);
                case ColorRenderingIntent.RelativeColorimetric:
                    return new PdfColorRenderingIntent(PdfColorRenderingIntentType.RelativeColorimetric);
                case ColorRenderingIntent.Saturation:
                    return new PdfColorRenderingIntent(PdfColorRenderingIntentType.Saturation);
                case ColorRenderingIntent.AbsoluteColorimetric:
                    return new PdfColorRenderingIntent(PdfColorRenderingIntentType.AbsoluteColorimetric);
                default:
                    return default(PdfColorRenderingIntent);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfName value;

        /// <summary>Initializes a new instance of the <see cref="PdfColorRenderingIntent"/> structure using the specified value.</summary>
        /// <param name="value">The initial value.</param>
        internal PdfColorRenderingIntent(PdfName value) { this.value = value; }

        /// <summary>Initializes a new instance of the <see cref="PdfColorRenderingIntent"/> structure using the specified value.</summary>
        /// <param name="value">The initial value.</param>
        public PdfColorRenderingIntent(PdfColorRenderingIntentType value) : this(PdfEnum.GetName<PdfColorRenderingIntentType>(value)) { }

        /// <summary>Initializes a new instance of the <see cref="PdfColorRenderingIntent"/> structure using the specified value.</summary>
        /// <param name="value">The initial value string.</param>
        public PdfColorRenderingIntent(string value) : this(PdfName.Create(value)) { }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfName Value
        {
            // A default-constructed instance has a null name and reports RelativeColorimetric
            // here.
            get { return value ?? PdfEnum.GetName<PdfColorRenderingIntentType>(PdfColorRenderingIntentType.RelativeColorimetric); }
        }

        public PdfColorRenderingIntentType IntentType
        {
            // This reads the raw field, so for a default instance it returns the enum's default
            // and not RelativeColorimetric as Value does.
            get { return PdfEnum.GetEnum<PdfColorRenderingIntentType>(value).GetValueOrDefault(); }
        }

        /// <summary>Returns the string view of the current instance.</summary>
        /// <returns>The current color rendering intent as string.</returns>
        public override string ToString()
        {
            return this.Value.ToString();
        }

        /// <summary>Determines whether the specified instances are the same.</summary>
        /// <param name="other">The instance to compare with the current instance.</param>
        /// <returns><c>true</c> if the specified instance is equal to the current instance; otherwise, <c>false</c>.</returns>
        public bool Equals(PdfColorRenderingIntent other)
        {
            // The comparison goes through Value, so a default instance is equal to an explicit
            // RelativeColorimetric one. GetHashCode uses Value as well, to stay consistent with
            // this.
            return Value.Equals(other.Value);
        }

        /// <summary>Determines whether the specified object instances are considered equal.</summary>
        /// <param name="obj">The <see cref="object"/> to compare with the current instance.</param>
        /// <returns><c>true</c> if the specified object is equal to the current instance; otherwise, <c>false</c>.</returns>
        public override bool Equals(object obj)
        {
            return (obj is PdfColorRenderingIntent) && Equals((PdfColorRenderingIntent)obj);
        }

        /// <summary>Returns the hash code for the current instance.</summary>
        /// <returns>A hash code for the current color rendering intent.</returns>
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
