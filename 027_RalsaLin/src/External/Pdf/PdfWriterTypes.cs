// Written from its callers in this library (no copy of it stands in the sources).
using System;
using System.Collections.Generic;

namespace External.Pdf
{
    /// <summary>The PDF/A level that the written file keeps to (None: plain PDF).</summary>
    internal enum PdfConformanceLevel
    {
        None,
        PdfA1a,
        PdfA1b,
        PdfA2a,
        PdfA2b,
        PdfA3a,
        PdfA3b,
    }

    internal enum KeyType
    {
    }

    [System.Flags] internal enum PdfUserAccessPermission
    {
    }

    internal interface IPdfDocumentWriterSettings
    {
        string UserPassword { get; }
        string OwnerPassword { get; }
        PdfUserAccessPermission Permissions { get; }
        DigitalSignatures.PdfDigitalSignatureSettings DigitalSignature { get; }
        PdfConformanceLevel ConformanceLevel { get; }
    }

    internal sealed class PdfDocumentWriter
    {
    }

    internal static class PdfDocumentWriterUtilities
    {
    }
}
