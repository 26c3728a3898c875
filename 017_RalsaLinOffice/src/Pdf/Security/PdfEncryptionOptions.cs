/*
 * Bit flags that choose which parts of a document get encrypted; None, at 0, encrypts nothing.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using JetBrains.Annotations;

#pragma warning disable

namespace RalsaLin.Office.Pdf.Security
{
	[ Flags ]
	internal enum PdfEncryptionOptions
    {
	    None = 0,

	    [ UsedImplicitly ]
	    EncryptContent = 0x0001,
	    [ UsedImplicitly ]
	    EncryptEmbeddedFiles = 0x0002,
	    [ UsedImplicitly ]
	    EncryptMetadata = 0x0004,
        /// <summary>
        /// EncryptAll equals 0x0007, the union of the three single flags 1, 2 and 4.
        /// </summary>
        [ UsedImplicitly ]
        EncryptAll = EncryptContent | EncryptEmbeddedFiles | EncryptMetadata
	}
}

#pragma warning restore
