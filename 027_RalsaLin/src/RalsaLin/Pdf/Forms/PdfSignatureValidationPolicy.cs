/*
 * Holds plain option values whose names describe signature validation: extra certificates, which
 * kinds of validation data to include, whether only the end certificate counts, the validation
 * time and the required level. Every property is a simple auto-property whose setter checks
 * nothing.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Pdf.Security;

namespace RalsaLin.Pdf.Forms
{
    internal sealed class PdfSignatureValidationPolicy
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly HashSet<PdfCertificate> trustedCertificates = new HashSet<PdfCertificate>();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal IList<PdfCertificate> ExtraStore { get; } = new List<PdfCertificate>();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IncludeCertificates { get; set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IncludeCertificateRevocationLists { get; set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IncludeOnlineCertificateStatusProtocolResponses { get; set; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool EndCertificateOnly { get; set; }

        /// <summary>
        /// Until it is set, this holds default(DateTime), which is DateTime.MinValue.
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
