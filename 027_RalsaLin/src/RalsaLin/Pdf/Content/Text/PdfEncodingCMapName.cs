/*
 * Wraps a PdfName that identifies an encoding CMap, so one can be built from a predefined enum
 * value, a string or a raw PdfName, and compared by value. A null inner name reads as
 * PdfName.Empty through Value. As a result, a default struct behaves like an empty name in
 * ToString, equality and hashing. ValueOrNull instead reports both null and zero-length names as
 * null.
 */
using System;
using System.Diagnostics;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content.Text
{
    internal struct PdfEncodingCMapName
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfName value;

        internal PdfEncodingCMapName(PdfName value)
        {
            this.value = value;
        }

        public PdfEncodingCMapName(PdfPredefinedEncodingCMapName value)
            : this(PdfEnum.GetName(value))
        {
        }

        public PdfEncodingCMapName(string value)
            : this(PdfName.Create(value))
        {
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfName Value
        {
            get
            {
                // The field is null in default(PdfEncodingCMapName), so an empty name stands in
                // for it here.
                return value ?? PdfName.Empty;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfName ValueOrNull
        {
            get
            {
                // A name whose bytes have a count of zero is treated the same as no name at all.
                return value != null && value.Value.Count > 0 ? value : null;
            }
        }

        public PdfPredefinedEncodingCMapName Predefined
        {
            get
            {
                // GetValueOrDefault turns a null or unrecognised name into the enum's zero value
                // rather than throwing.
                return PdfEnum.GetEnum<PdfPredefinedEncodingCMapName>(value).GetValueOrDefault();
            }
        }

        public override string ToString()
        {
            return Value.ToString();
        }

        #region Equality
        /// <summary>
        /// Comparing through Value rather than the field makes a default instance equal to one
        /// built from an empty name.
        /// </summary>
        public bool Equals(PdfEncodingCMapName other)
        {
            return Value.Equals(other.Value);
        }

        public override bool Equals(object obj)
        {
            return obj is PdfEncodingCMapName ? Equals((PdfEncodingCMapName)obj) : false;
        }

        public override int GetHashCode()
        {
            return Value.GetHashCode();
        }

        public static bool operator ==(PdfEncodingCMapName first, PdfEncodingCMapName second)
        {
            return first.Equals(second);
        }

        public static bool operator !=(PdfEncodingCMapName first, PdfEncodingCMapName second)
        {
            return !(first == second);
        }
        #endregion
    }
}
