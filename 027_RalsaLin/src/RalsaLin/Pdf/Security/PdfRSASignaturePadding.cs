/*
 * Models the RSA signature padding choice as one of two shared instances, Pkcs1 and Pss, each
 * wrapping a PdfRSASignaturePaddingMode value. The constructor is private, so code outside the
 * class can only obtain these two instances. Equals, GetHashCode and the == and != operators all
 * compare the wrapped mode, not references, so two instances holding the same mode compare equal.
 */
using RalsaLin;
using RalsaLin.IO;
using RalsaLin.Pdf;
using RalsaLin.Pdf.Forms;
using RalsaLin.Pdf.Objects;
using System;
using System.Diagnostics;

namespace RalsaLin.Pdf.Security
{
    internal sealed class PdfRSASignaturePadding : IEquatable<PdfRSASignaturePadding>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfRSASignaturePaddingMode mode;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfRSASignaturePadding pkcs1 = new PdfRSASignaturePadding(PdfRSASignaturePaddingMode.Pkcs1);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfRSASignaturePadding pss = new PdfRSASignaturePadding(PdfRSASignaturePaddingMode.Pss);

        public static PdfRSASignaturePadding Pkcs1 => pkcs1;

        public static PdfRSASignaturePadding Pss => pss;

        private PdfRSASignaturePadding(PdfRSASignaturePaddingMode mode)
        {
            this.mode = mode;
        }

        public bool Equals(PdfRSASignaturePadding? other)
        {
            return other != null && mode == other.mode;
        }

        public override bool Equals(object? obj)
        {
            return obj is PdfRSASignaturePadding other && Equals(other);
        }

        public override int GetHashCode()
        {
            return mode.GetHashCode();
        }

        public override string ToString()
        {
            switch (mode)
            {
                // ToString returns the name of the matching static property, for example "Pss" for
                // the PSS instance.
                case PdfRSASignaturePaddingMode.Pkcs1: return nameof(Pkcs1);
                case PdfRSASignaturePaddingMode.Pss: return nameof(Pss);
                // Any other mode value falls back to object's default ToString, which is the type
                // name.
                default: return base.ToString()!;
            }
        }

        public static bool operator ==(PdfRSASignaturePadding? left, PdfRSASignaturePadding? right)
        {
            // A non-null left delegates to Equals, which returns false when right is null. When
            // left is null, the result is true only if right is also null.
            if (left is not null)
                return left.Equals(right);
            return right is null;
        }

        public static bool operator !=(PdfRSASignaturePadding? left, PdfRSASignaturePadding? right)
        {
            return !(left == right);
        }
    }
}
