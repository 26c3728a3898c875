/*
 * Security enums cover the encryption algorithm, what to encrypt, hash algorithms, RSA padding
 * modes, password-check results and user access permission bits. In PdfHashAlgorithm and
 * PdfSetPasswordResult, None is not the zero default.
 */
using System;

namespace RalsaLin.Pdf.Security {
    internal enum PdfEncryptionAlgorithm {
        RC4,
        AES
    }

    [Flags]
    internal enum PdfEncryptionOptions {
        None = 0,
        EncryptContent = 0x1,
        EncryptEmbeddedFiles = 0x2,
        EncryptMetadata = 0x4,
        /// <summary>
        /// Equals 0x7, which covers all three kinds.
        /// </summary>
        EncryptAll = EncryptContent | EncryptEmbeddedFiles | EncryptMetadata,
    }

    internal enum PdfHashAlgorithm {
        [PdfEnumName(null)]
        Unknown,

        [Obsolete("The use of MD5 and SHA1 is deprecated with PDF 2.0.")]
        [PdfEnumName("MD5")]
        MD5,

        [Obsolete("The use of MD5 and SHA1 is deprecated with PDF 2.0.")]
        [PdfEnumName("SHA1")]
        SHA1,

        [Obsolete("RIPEMD160 has been superseded by the Secure Hash Algorithms SHA256 and SHA512. SHA256 and SHA512 offer better security and performance than RIPEMD160. Use RIPEMD160 only for compatibility with legacy applications and data.")]
        [PdfEnumName("RIPEMD160")]
        RIPEMD160,

        [PdfEnumName("SHA256")]
        SHA256,

        [PdfEnumName("SHA384")]
        SHA384,

        [PdfEnumName("SHA512")]
        SHA512,
        /// <summary>
        /// None follows SHA512, so its value is 7, and default(PdfHashAlgorithm) is Unknown, not
        /// None.
        /// </summary>
        None,
    }

    internal enum PdfRSASignaturePaddingMode {
        Pkcs1,
        Pss
    }

    internal enum PdfSetPasswordResult {
        NotSet,
        Invalid,
        InvalidEncoding,
        Correct,
        /// <summary>
        /// None is 4 here, and a zero value means NotSet.
        /// </summary>
        None,
    }

    [Flags]
    internal enum PdfUserAccessPermissions {
        None = 0,
        Print = 0x4,
        ChangeContent = 0x8,
        CopyContent = 0x10,
        CommentAndFillForm = 0x20,
        FillForm = 0x100,
        CopyContentForAccessibility = 0x200,
        AssembleDocument = 0x400,
        PrintHighResolution = 0x800,
    }
}
