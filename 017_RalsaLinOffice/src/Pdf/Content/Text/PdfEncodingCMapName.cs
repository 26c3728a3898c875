using RalsaLin.Office.Pdf.Objects;
using System;
using System.Diagnostics;

namespace RalsaLin.Office.Pdf.Content.Text
{
    // 9.7.5 Encoding CMap Dictionaries
    // 9.7.5.1 General (Encoding CMap Dictionaries)
    internal struct PdfEncodingCMapName
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfName value;

        internal PdfEncodingCMapName(PdfName value)
            => this.value = value;

        // > The Encoding entry of the Type 0 font dictionary shall be either the name of a predefined CMap or
        // a stream containing a CMap that maps character codes to font numbers and CIDs.
        public PdfEncodingCMapName(PdfPredefinedEncodingCMapName value)
            : this(PdfEnum.GetName(value))
        { }

        public PdfEncodingCMapName(String value)
            : this(PdfName.Create(value))
        { }

        /// <summary>
        /// A default struct has a null name, so Value substitutes the empty name to keep ToString,
        /// Equals and GetHashCode free of null checks.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfName Value => this.value ?? PdfName.Empty;

        /// <summary>
        /// Both a null and an empty name count as no name here.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfName ValueOrNull
            => this.value != null && this.value.Value.Count != 0 ? this.value : null;

        /// <summary>
        /// Names that match no predefined CMap give the enum's default value.
        /// </summary>
        public PdfPredefinedEncodingCMapName Predefined
            => PdfEnum.GetEnum<PdfPredefinedEncodingCMapName>(this.value) ?? default;

        public override String ToString() => this.Value.ToString();

        /// <summary>
        /// Equality is by name value, so a default instance equals one built from an empty name.
        /// </summary>
        public Boolean Equals(PdfEncodingCMapName other) => this.Value.Equals(other.Value);

        public override Boolean Equals(Object obj)
            => obj is PdfEncodingCMapName other && this.Equals(other);

        public override Int32 GetHashCode() => this.Value.GetHashCode();

        public static Boolean operator ==(PdfEncodingCMapName first, PdfEncodingCMapName second)
            => first.Equals(second);
        public static Boolean operator !=(PdfEncodingCMapName first, PdfEncodingCMapName second)
            => !(first == second);
    }
}
