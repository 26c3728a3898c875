/*
 * Groups signature validation options as settable properties, with a private set of trusted
 * certificates.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;

using RalsaLin.Office.Pdf.Security;

namespace RalsaLin.Office.Pdf.Forms
{
    internal sealed class PdfSignatureValidationPolicy
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly HashSet<PdfCertificate> trustedCertificates = new HashSet<PdfCertificate>();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal IList<PdfCertificate> ExtraStore { get; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IncludeCertificates { get; set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IncludeCertificateRevocationLists { get; set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IncludeOnlineCertificateStatusProtocolResponses { get; set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool EndCertificateOnly { get; set; }

        /// <summary>
        /// Stays at default(DateTime) until assigned.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal DateTime ValidationTime { get; set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfSignatureLevel RequiredLevel { get; set; }

        internal void AddTrustedCertificate(PdfCertificate certificate)
        {
        }
    }
}
