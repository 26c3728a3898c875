#define VERBOSE
using System;
using System.Diagnostics;

namespace RalsaLin.Office.Pdf.Security
{
    #region class PdfRSASignaturePadding

    /// <summary>
    ///	Specifies how signing operations the RSA asymemtric algorithm should apply
    ///	padding.
    /// </summary>
    internal sealed class PdfRSASignaturePadding : IEquatable<PdfRSASignaturePadding>
    {
        #region Private Static Fields

        /// <summary>
        /// The constructor is private, so these two instances are the only ones that can exist, but
        /// equality still compares the mode rather than relying on reference identity.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfRSASignaturePadding pkcs1 = new PdfRSASignaturePadding(PdfRSASignaturePaddingMode.Pkcs1);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfRSASignaturePadding pss = new PdfRSASignaturePadding(PdfRSASignaturePaddingMode.Pss);

		#endregion

		#region Public Static Properties

		/// <summary>
		///	Specifies that the <see cref="PdfRSACryptoServiceProvider"/> should use the Pkcs#1 v1.5 RSA signature padding mode.
		/// </summary>
		/// <remarks>
		///	This corresponds with the RSA-PKCS1 algorithm.
		/// </remarks>
		public static PdfRSASignaturePadding Pkcs1
        {
            get { return pkcs1; }
        }

		/// <summary>
		///	Specifies that the <see cref="PdfRSACryptoServiceProvider"/> should use the
		///	optimal probabilistic signature padding mode.
		/// </summary>
		/// <remarks>
		///	This corresponds with the RSA-PSS algorithm.
		/// </remarks>
		public static PdfRSASignaturePadding Pss
        {
            get { return pss; }
        }

		#endregion

		#region Non-Public Properties

		/// <summary>
		///	Gets the signature padding mode used for the signing operation for 
		///	RSA algorithm.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfRSASignaturePaddingMode mode;

        #endregion

        #region Private Constructors

        private PdfRSASignaturePadding(PdfRSASignaturePaddingMode mode)
        {
            this.mode = mode;
        }

		#endregion

		#region Public Methods & Operators

		public bool Equals(PdfRSASignaturePadding other)
        {
            // The != operator here falls through to ==, which checks for a null left side first,
            // so this does not recurse.
            return other != null && this.mode == other.mode;
        }

        public override bool Equals(object obj)
        {
            PdfRSASignaturePadding other = obj as PdfRSASignaturePadding;
            // A null argument or an object of another type is never equal.
            if (ReferenceEquals(other, null)) return false;

            return Equals(other);
        }

        public override int GetHashCode()
        {
            // Hashes only the mode, which keeps equal instances hashing alike as Equals requires.
            return this.mode.GetHashCode();
        }

        public override string ToString()
        {
            switch (this.mode)
            {
                case PdfRSASignaturePaddingMode.Pkcs1:
                    return nameof(Pkcs1);
                case PdfRSASignaturePaddingMode.Pss:
                    return nameof(Pss);
                default:
                    // Only reached if a mode outside the two known values is ever stored; it then
                    // falls back to the type name.
                    return base.ToString();
            }
        }

        public static bool operator ==(PdfRSASignaturePadding left, PdfRSASignaturePadding right)
        {
            // Two nulls are equal and a null never equals a non-null, so neither side is
            // dereferenced when null.
            if (ReferenceEquals(left, null))
                return ReferenceEquals(right, null);

            return left.Equals(right);
        }

        public static bool operator !=(PdfRSASignaturePadding left, PdfRSASignaturePadding right)
        {
            return !(left == right);
        }

		#endregion
	}

	#endregion
}
