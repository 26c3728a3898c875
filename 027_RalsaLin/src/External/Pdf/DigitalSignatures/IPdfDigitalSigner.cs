using System;
using System.Collections.Generic;

namespace External.Pdf.DigitalSignatures
{
    internal interface IPdfDigitalSigner
    {
        string SubFilter { get; }
        int EstimatedSignatureLength { get; }
        byte[] Sign(System.IO.Stream data);
    }
}
