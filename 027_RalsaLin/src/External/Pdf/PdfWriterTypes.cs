// Written from its callers in this library (no copy of it stands in the sources).
using System;
using System.Collections.Generic;

namespace External.Pdf
{
    internal enum PdfConformanceLevel
    {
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
