/*
 * Manages the Standard (password) security handler's encryption dictionary, in two modes. When the
 * dictionary comes from an existing file (sealed), the constructor reads V, R, P and the
 * crypt-filter entries and derives the encryption level, options and permissions from them. When
 * it is new, the public properties collect passwords, permissions, level and options. Build then
 * writes revision 2, 3, 4 or 6 entries when CreateSecurityHandler runs. Either way
 * CreateSecurityHandler computes the file encryption key from the dictionary entries and returns
 * an RC4 or AES handler. SetPassword checks a supplied password against the stored O and U values
 * for opening existing files.
 */
namespace RalsaLin.Office.Pdf.Security
{
    using RalsaLin.Office.Cryptography;
    using RalsaLin.Office.Pdf.Filters;
    using RalsaLin.Office.Pdf.Objects;

    using System;
    using System.Diagnostics;
    using System.Security.Cryptography;

    /// <summary>
    /// Represents a password-based encryption filter (handler).
    /// </summary>
    internal sealed class PdfPasswordEncryption : PdfEncryption
    {
        #region Fields

        /// <summary>
        /// Single message reused by every path that rejects a dictionary combination or level this
        /// handler cannot map.
        /// </summary>
        private const string NotAccordingToStandard = "Encryption information specified in the PDF file is not according to PDF standard.";

        #region Entry Info

        #region Standard

        /// <summary>
        /// Entry descriptors for the Standard handler. R, O, U and P are required and not
        /// modifiable, while OE, UE and Perms are optional and tied to PDF 2.0.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo REntryInfo
            = new PdfDictionaryEntryInfo("R", PdfValueTypes.Number, PdfDictionaryEntryFlags.Required | PdfDictionaryEntryFlags.NotModifiable, PdfVersion.PDF_1_0, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo OEntryInfo
            = new PdfDictionaryEntryInfo("O", PdfValueTypes.String, PdfDictionaryEntryFlags.Required | PdfDictionaryEntryFlags.NotModifiable, PdfVersion.PDF_1_0, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo UEntryInfo
            = new PdfDictionaryEntryInfo("U", PdfValueTypes.String, PdfDictionaryEntryFlags.Required | PdfDictionaryEntryFlags.NotModifiable, PdfVersion.PDF_1_0, PdfValueOptions.Required);

        /// <summary>
        /// OE and UE receive the salts produced while building revision 6, and are read back when
        /// the revision 5/6 file key is computed.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo OEEntryInfo
            = new PdfDictionaryEntryInfo("OE", PdfValueTypes.String, PdfDictionaryEntryFlags.None, PdfVersion.PDF_2_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo UEEntryInfo
            = new PdfDictionaryEntryInfo("UE", PdfValueTypes.String, PdfDictionaryEntryFlags.None, PdfVersion.PDF_2_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo PEntryInfo
            = new PdfDictionaryEntryInfo("P", PdfValueTypes.Number, PdfDictionaryEntryFlags.Required | PdfDictionaryEntryFlags.NotModifiable, PdfVersion.PDF_1_0, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo PermsEntryInfo
            = new PdfDictionaryEntryInfo("Perms", PdfValueTypes.String, PdfDictionaryEntryFlags.None, PdfVersion.PDF_2_0, PdfValueOptions.Optional);

        #endregion

        #region Standard Security Crypt Filter

        /// <summary>
        /// Read through the EncryptMetadata property, which treats an absent entry as true.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo EncryptMetadataEntryInfo
            = new PdfDictionaryEntryInfo("EncryptMetadata", PdfValueTypes.Boolean, PdfDictionaryEntryFlags.Required | PdfDictionaryEntryFlags.NotModifiable, PdfVersion.PDF_1_5, PdfValueOptions.Optional);

        /// <summary>
        /// Name under which the single crypt filter is stored and looked up; SetOptions accepts
        /// only this name or Identity.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfName StdCFName
            = PdfName.Intern("StdCF");

        #endregion

        #endregion

        #region Document Encryption

        /// <summary>
        /// Permissions that revision 2 cannot express. Build chooses revision 2 only when all of
        /// them are granted, and the constructor ORs them into P when reading a revision 2 file.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfUserAccessPermissions revision3Permissions
            = PdfUserAccessPermissions.FillForm
            | PdfUserAccessPermissions.CopyContentForAccessibility
            | PdfUserAccessPermissions.AssembleDocument
            | PdfUserAccessPermissions.PrintHighResolution;

        /// <summary>
        /// Default permissions when no permissions password is set; the Permissions getter falls
        /// back to this set.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfUserAccessPermissions userPermissions
            = PdfUserAccessPermissions.Print
            | PdfUserAccessPermissions.ChangeContent
            | PdfUserAccessPermissions.CopyContent
            | PdfUserAccessPermissions.CommentAndFillForm
            | PdfUserAccessPermissions.FillForm
            | PdfUserAccessPermissions.CopyContentForAccessibility
            | PdfUserAccessPermissions.PrintHighResolution;

        /// <summary>
        /// Default permissions when a permissions password is set. It lacks ChangeContent and
        /// CopyContent compared with userPermissions.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfUserAccessPermissions ownerPermissions
            = PdfUserAccessPermissions.Print
            | PdfUserAccessPermissions.CommentAndFillForm
            | PdfUserAccessPermissions.FillForm
            | PdfUserAccessPermissions.CopyContentForAccessibility
            | PdfUserAccessPermissions.PrintHighResolution;

        /// <summary>
        /// Never null through the public setter, which maps null to empty. An empty open password
        /// passes the encoding check in VerifyRevision4OrLessPassword.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string documentOpenPassword = string.Empty;

        /// <summary>
        /// Null means no separate permissions password. PermissionsPassword then returns the open
        /// password, and ComputeFileEncryptionKey uses the open password for revision 5/6.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string permissionsPassword;

        /// <summary>
        /// Null until set explicitly or read from a sealed dictionary. While null, Permissions
        /// picks ownerPermissions or userPermissions depending on whether a permissions password
        /// exists.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfUserAccessPermissions? permissions;

        /// <summary>
        /// Selects both the revision Build writes and which cryptographic primitives
        /// CreateSecurityHandler creates.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfEncryptionLevel encryptionLevel = PdfEncryptionLevel.AES_128;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfEncryptionOptions options = PdfEncryptionOptions.EncryptAll;

        #endregion

        #endregion

        #region Constructors

        /// <summary>
        /// Starts with an empty dictionary (capacity 13), so nothing is read; the fields keep their
        /// defaults until properties are set.
        /// </summary>
        internal PdfPasswordEncryption()
            : this(PdfDictionary.Create(13))
        {
        }

        /// <summary>
        /// For a sealed dictionary, V selects the initializer, each of which validates R and sets
        /// encryptionLevel and options; any unexpected V/R pairing throws.
        /// </summary>
        internal PdfPasswordEncryption(PdfDictionary dictionary)
            : base(dictionary)
        {
            if (IsSealed)
            {
                double v = V;
                double r = R;
                int p = P;

                // V 1 with R 3 is routed to InitializeRevision3; any other R under V 1 must be 2.
                // V 2 requires R 3.
                if (v == 1)
                {
                    if (r == 3)
                        InitializeRevision3(r);
                    else
                        InitializeRevision2(r, ref p);
                }
                else if (v == 2)
                    InitializeRevision3(r);
                else if (v == 4 || v == 5)
                    InitializeRevision4Or6(v, r);
                else
                    throw new InvalidOperationException(NotAccordingToStandard);

                // Runs after the initializers because InitializeRevision2 may widen p first. For
                // example, p = -3900 yields permission bits 0x4.
                permissions = ToPermissions(p);
            }
        }

        #endregion

        #region Methods

        #region Initialize

        /// <summary>
        /// Revision 2 always means 40-bit RC4 with everything encrypted. The revision-3-only
        /// permissions are forced on because revision 2 has no bits to restrict them.
        /// </summary>
        private void InitializeRevision2(double r, ref int p)
        {
            if (r != 2)
                throw new InvalidOperationException(NotAccordingToStandard);

            p = p | (int)revision3Permissions;
            encryptionLevel = PdfEncryptionLevel.RC4_40;
            options = PdfEncryptionOptions.EncryptAll;
        }

        /// <summary>
        /// Revision 3 takes its level from the dictionary Length in bits: 40 gives RC4_40, 128
        /// gives RC4_128, and anything else throws.
        /// </summary>
        private void InitializeRevision3(double r)
        {
            if (r != 3)
                throw new InvalidOperationException(NotAccordingToStandard);

            switch (Length)
            {
                case 40:
                    encryptionLevel = PdfEncryptionLevel.RC4_40;
                    break;
                case 128:
                    encryptionLevel = PdfEncryptionLevel.RC4_128;
                    break;
                default:
                    throw new InvalidOperationException(NotAccordingToStandard);
            }

            options = PdfEncryptionOptions.EncryptAll;
        }

        /// <summary>
        /// Accepts V 4 only with R 4, and V 5 with R 5 or 6. It then derives the level from the
        /// StdCF crypt filter method and rebuilds options from the filter names.
        /// </summary>
        private void InitializeRevision4Or6(double v, double r)
        {
            if ((v == 4 && r != 4) || (v == 5 && r != 6 && r != 5))
                throw new InvalidOperationException(NotAccordingToStandard);

            PdfCryptFilter cryptFilter = CryptFilter;
            PdfCryptFilterMethod cfm = cryptFilter.CFM;

            switch (cfm)
            {
                case PdfCryptFilterMethod.V2:
                    if (v != 4)
                        throw new InvalidOperationException(NotAccordingToStandard);

                    // The V2 filter's Length is in bytes here (5 or 16), unlike the dictionary
                    // Length in bits used in InitializeRevision3; a missing length throws.
                    int? length = cryptFilter.Length;

                    if (length != null)
                    {
                        switch (length.GetValueOrDefault())
                        {
                            case 5:
                                encryptionLevel = PdfEncryptionLevel.RC4_40;
                                break;
                            case 16:
                                encryptionLevel = PdfEncryptionLevel.RC4_128;
                                break;
                            default:
                                throw new InvalidOperationException(NotAccordingToStandard);
                        }
                    }
                    else
                        throw new InvalidOperationException(NotAccordingToStandard);

                    break;
                case PdfCryptFilterMethod.AESV2:
                    if (v != 4)
                        throw new InvalidOperationException(NotAccordingToStandard);

                    encryptionLevel = PdfEncryptionLevel.AES_128;
                    break;
                case PdfCryptFilterMethod.AESV3:
                    if (v != 5)
                        throw new InvalidOperationException(NotAccordingToStandard);

                    encryptionLevel = PdfEncryptionLevel.AES_256;
                    break;
                default:
                    throw new InvalidOperationException(NotAccordingToStandard);
            }

            // Options start empty, so only filters that name StdCF contribute flags. If stream,
            // string and embedded-file filters are all Identity, the result is None.
            options = PdfEncryptionOptions.None;

            // Stream and string filters map to the same EncryptContent flag, so either one naming
            // StdCF turns content encryption on.
            SetOptions(ref options,
                StreamFilterName,
                PdfEncryptionOptions.EncryptContent);

            SetOptions(ref options,
                StringFilterName,
                PdfEncryptionOptions.EncryptContent);

            SetOptions(ref options,
                EmbeddedFileFilterName,
                PdfEncryptionOptions.EncryptEmbeddedFiles);

            // Metadata counts as encrypted only when content is also encrypted, matching the rule
            // the Options setter enforces.
            if (EncryptMetadata && (options & PdfEncryptionOptions.EncryptContent) != 0)
                options |= PdfEncryptionOptions.EncryptMetadata;
        }

        /// <summary>
        /// ORs flag into options when the filter is StdCF. Identity leaves options unchanged, and
        /// any other filter name throws.
        /// </summary>
        private static void SetOptions(ref PdfEncryptionOptions options, PdfCryptFilterName filterName, PdfEncryptionOptions flag)
        {
            if (filterName == PdfCryptFilterName.StdCF)
            {
                options |= flag;
            }
            else
            {
                if (filterName != PdfCryptFilterName.Identity)
                    throw new InvalidOperationException(NotAccordingToStandard);
            }
        }

        #endregion

        #region Build

        /// <summary>
        /// Chooses and writes one revision from encryptionLevel, options, Permissions and, for RC4,
        /// backward compatibility. AES_256 always produces revision 6 and AES_128 revision 4, while
        /// RC4 levels produce revision 2 or 3 only under backward compatibility and revision 4
        /// otherwise.
        /// </summary>
        private void Build(bool maintainBackwardCompatibility, PdfString documentId, MD5 md5, RC4 rc4, Aes aes, SHA256 sha256, SHA384 sha384, SHA512 sha512, RandomNumberGenerator rng)
        {
            Filter = PdfEncryption.StandardName;

            // RC4 40-bit produces revision 2 when everything is encrypted and every permission that
            // revision 2 cannot express is granted, whatever the PDF version.
            if (encryptionLevel == PdfEncryptionLevel.RC4_40 &&
                options == PdfEncryptionOptions.EncryptAll &&
                (Permissions & revision3Permissions) == revision3Permissions)
            {
                BuildRevision2(documentId, md5, rc4);
            }
            else if (options != PdfEncryptionOptions.EncryptAll)
            {
                // With only embedded files encrypted, the separate permissions password is
                // dropped. PermissionsPassword then returns the open password, and Permissions
                // defaults to userPermissions unless set explicitly.
                if (options == PdfEncryptionOptions.EncryptEmbeddedFiles)
                    permissionsPassword = null;

                if (encryptionLevel == PdfEncryptionLevel.AES_256)
                    BuildRevision6(aes, sha256, sha384, sha512, rng);
                else
                    BuildRevision4(documentId, md5, rc4);

                // Set after the revision builder has replaced CryptFilter; setting it earlier
                // would be lost when the builder assigns a new filter.
                if (options == PdfEncryptionOptions.EncryptEmbeddedFiles)
                    CryptFilter.AuthEvent = PdfAuthorizationEvent.EFOpen;
            }
            else
            {
                // Revision 3 can restrict the permissions in revision3Permissions, so when all of
                // them are granted an RC4_40 level under backward compatibility is written as
                // revision 2.
                if ((Permissions & revision3Permissions) == revision3Permissions)
                {
                    if (encryptionLevel == PdfEncryptionLevel.AES_256)
                    {
                        BuildRevision6(aes, sha256, sha384, sha512, rng);
                    }
                    else if (encryptionLevel == PdfEncryptionLevel.AES_128)
                    {
                        BuildRevision4(documentId, md5, rc4);
                    }
                    else if (maintainBackwardCompatibility)
                    {
                        if (encryptionLevel == PdfEncryptionLevel.RC4_40)
                            BuildRevision2(documentId, md5, rc4);
                        else
                            BuildRevision3(documentId, md5, rc4);
                    }
                    else
                    {
                        BuildRevision4(documentId, md5, rc4);
                    }
                }
                else
                {
                    if (encryptionLevel == PdfEncryptionLevel.AES_256)
                        BuildRevision6(aes, sha256, sha384, sha512, rng);
                    else if (encryptionLevel == PdfEncryptionLevel.AES_128)
                        BuildRevision4(documentId, md5, rc4);
                    else if (maintainBackwardCompatibility)
                        BuildRevision3(documentId, md5, rc4);
                    else
                        BuildRevision4(documentId, md5, rc4);
                }
            }
        }

        /// <summary>
        /// Generates a random 32-byte file key and derives O, U, OE, UE and Perms from it. Nothing
        /// hashes the document ID, so the key depends only on these entries and the passwords.
        /// </summary>
        private void BuildRevision6(Aes aes, SHA256 sha256, SHA384 sha384, SHA512 sha512, RandomNumberGenerator rng)
        {
            // 32 bytes, filled from rng below.
            byte[] fileEncryptionKey = new byte[32];

            PdfEncryptionAlgorithms.GetRandomBytes(rng, fileEncryptionKey);

            V = 5;
            Length = encryptionLevel.KeyLength;

            CryptFilter = new PdfCryptFilter
            {
                CFM = PdfCryptFilterMethod.AESV3
            };

            StreamFilterName = (options & PdfEncryptionOptions.EncryptContent) != 0
                ? PdfCryptFilterName.StdCF
                : PdfCryptFilterName.Identity;

            StringFilterName = (options & PdfEncryptionOptions.EncryptContent) != 0
                ? PdfCryptFilterName.StdCF
                : PdfCryptFilterName.Identity;

            EmbeddedFileFilterName = (options & PdfEncryptionOptions.EncryptEmbeddedFiles) != 0
                ? PdfCryptFilterName.StdCF
                : PdfCryptFilterName.Identity;

            R = 6;

            byte[] validationSalt;

            // U is computed first because Algorithm9 takes the U string as input to build O. Its
            // salt output is stored in UE.
            PdfString userStr = PdfString.Create(
                PdfStringForm.Literal,
                PdfEncryptionAlgorithms.Algorithm8(
                    documentOpenPassword,
                    fileEncryptionKey,
                    aes,
                    sha256,
                    sha384,
                    sha512,
                    rng,
                    out validationSalt
                )
            );

            byte[] keySalt;

            // PermissionsPassword is the property, so without a permissions password O is derived
            // from the open password. The keySalt output is stored in OE.
            O = PdfString.Create(
                PdfStringForm.Literal,
                PdfEncryptionAlgorithms.Algorithm9(
                    PermissionsPassword,
                    fileEncryptionKey,
                    userStr,
                    aes,
                    sha256,
                    sha384,
                    sha512,
                    rng,
                    out keySalt
                )
            );

            U = userStr;
            OE = PdfString.Create(PdfStringForm.Literal, keySalt);
            UE = PdfString.Create(PdfStringForm.Literal, validationSalt);

            // P must be stored before Perms, because Algorithm10 reads the P property and encrypts
            // it together with the metadata flag.
            P = FromPermissions(Permissions);

            bool encryptMetadata = (options & PdfEncryptionOptions.EncryptMetadata) != 0;

            Perms = PdfString.Create(
                PdfStringForm.Literal,
                PdfEncryptionAlgorithms.Algorithm10(
                    fileEncryptionKey,
                    P,
                    encryptMetadata,
                    aes
                )
            );

            // Setting true removes the entry and setting false writes an explicit false, so a
            // reader sees the default true when metadata is encrypted.
            EncryptMetadata = encryptMetadata;
        }

        /// <summary>
        /// Writes V 4 / R 4 with a crypt filter matching the level, either RC4 (V2 with a 5- or
        /// 16-byte length) or AESV2.
        /// </summary>
        private void BuildRevision4(PdfString documentId, MD5 md5, RC4 rc4)
        {
            // Throws InvalidPdfPasswordException before any entry is changed if a non-empty
            // password cannot be PDFDocEncoded.
            VerifyRevision4OrLessPassword();

            V = 4;
            Length = encryptionLevel.KeyLength;

            CryptFilter = CreateCryptFilter(encryptionLevel);

            StreamFilterName = (options & PdfEncryptionOptions.EncryptContent) != 0
                ? PdfCryptFilterName.StdCF
                : PdfCryptFilterName.Identity;

            StringFilterName = (options & PdfEncryptionOptions.EncryptContent) != 0
                ? PdfCryptFilterName.StdCF
                : PdfCryptFilterName.Identity;

            EmbeddedFileFilterName = (options & PdfEncryptionOptions.EncryptEmbeddedFiles) != 0
                ? PdfCryptFilterName.StdCF
                : PdfCryptFilterName.Identity;

            R = 4;

            // O must exist before U because Algorithm5 takes O. Length / 8 turns bits into bytes;
            // 128 becomes 16.
            O = PdfString.Create(
                PdfStringForm.Literal,
                PdfEncryptionAlgorithms.Algorithm3(permissionsPassword, documentOpenPassword, R, Length / 8, md5, rc4)
            );

            int p = FromPermissions(Permissions);
            bool encryptMetadata = (options & PdfEncryptionOptions.EncryptMetadata) != 0;

            // Uses the local p and the options-derived metadata flag. The dictionary P and
            // EncryptMetadata are written only after U.
            U = PdfString.Create(
                PdfStringForm.Literal,
                PdfEncryptionAlgorithms.Algorithm5(documentOpenPassword, O, p, documentId, R, encryptMetadata, Length / 8, md5, rc4)
            );

            P = p;
            EncryptMetadata = encryptMetadata;
        }

        /// <summary>
        /// Writes V 2 / R 3 with no crypt filter. Algorithm5 receives the current EncryptMetadata
        /// property, which reads as true when the entry is absent, instead of a value taken from
        /// options.
        /// </summary>
        private void BuildRevision3(PdfString documentId, MD5 md5, RC4 rc4)
        {
            VerifyRevision4OrLessPassword();

            V = 2;
            Length = encryptionLevel.KeyLength;
            R = 3;

            O = PdfString.Create(
                PdfStringForm.Literal,
                PdfEncryptionAlgorithms.Algorithm3(permissionsPassword, documentOpenPassword, R, Length / 8, md5, rc4)
            );

            int p = FromPermissions(Permissions);

            // As in revision 4, U depends on O computed just above.
            U = PdfString.Create(
                PdfStringForm.Literal,
                PdfEncryptionAlgorithms.Algorithm5(documentOpenPassword, O, p, documentId, R, EncryptMetadata, Length / 8, md5, rc4)
            );

            P = p;
        }

        /// <summary>
        /// Writes V 1 / R 2. Length is not assigned here, so the key byte count passed to the
        /// algorithms comes from whatever Length currently reads.
        /// </summary>
        private void BuildRevision2(PdfString documentId, MD5 md5, RC4 rc4)
        {
            VerifyRevision4OrLessPassword();

            V = 1;
            R = 2;

            O = PdfString.Create(
                PdfStringForm.Literal,
                PdfEncryptionAlgorithms.Algorithm3(permissionsPassword, documentOpenPassword, R, Length / 8, md5, rc4)
            );

            int p = FromPermissions(Permissions);

            // Revision 2 uses Algorithm4 for U, whereas revisions 3 and 4 use Algorithm5.
            U = PdfString.Create(
                PdfStringForm.Literal,
                PdfEncryptionAlgorithms.Algorithm4(documentOpenPassword, O, p, documentId, R, EncryptMetadata, Length / 8, md5, rc4)
            );

            P = p;
        }

        #endregion

        #region Static Helpers

        /// <summary>
        /// Keeps only bits in mask 0xF3C. For example, -3900 (0xFFFFF0C4) becomes 0x4.
        /// </summary>
        private static PdfUserAccessPermissions ToPermissions(int p)
        {
            return (PdfUserAccessPermissions)(p & 0xF3C);
        }

        /// <summary>
        /// Sets every bit outside 0xF3F, clears the two lowest bits and keeps the caller's bits in
        /// between. For example, 0x4 gives 0xFFFFF0C4 = -3900, which ToPermissions maps back to
        /// 0x4.
        /// </summary>
        private static int FromPermissions(PdfUserAccessPermissions permissions)
        {
            return (~0xF3F | (int)permissions) & ~3;
        }

        /// <summary>
        /// The RC4 filter lengths are in bytes, 5 and 16, the same values InitializeRevision4Or6
        /// accepts when reading. Any other level throws.
        /// </summary>
        private static PdfCryptFilter CreateCryptFilter(PdfEncryptionLevel encryptionLevel)
        {
            if (encryptionLevel == PdfEncryptionLevel.RC4_40)
            {
                return new PdfCryptFilter
                {
                    CFM = PdfCryptFilterMethod.V2,
                    Length = 5
                };
            }
            else if (encryptionLevel == PdfEncryptionLevel.RC4_128)
            {
                return new PdfCryptFilter
                {
                    CFM = PdfCryptFilterMethod.V2,
                    Length = 16
                };
            }
            else if (encryptionLevel == PdfEncryptionLevel.AES_128)
            {
                return new PdfCryptFilter
                {
                    CFM = PdfCryptFilterMethod.AESV2
                };
            }
            else if (encryptionLevel == PdfEncryptionLevel.AES_256)
            {
                return new PdfCryptFilter
                {
                    CFM = PdfCryptFilterMethod.AESV3
                };
            }

            throw new InvalidOperationException(NotAccordingToStandard);
        }
        #endregion

        #region FileEncryptionKey

        /// <summary>
        /// Derives the key from the dictionary entries and stored passwords, so it works both right
        /// after Build and for a sealed file after SetPassword.
        /// </summary>
        private byte[] ComputeFileEncryptionKey(PdfString documentId, MD5 md5, Aes aes, SHA256 sha256, SHA384 sha384, SHA512 sha512)
        {
            double revision = R;

            // A non-integer R between 4 and 5, such as 4.5, fails both tests and reaches the throw
            // below.
            if (revision <= 4)
            {
                return PdfEncryptionAlgorithms.Algorithm2(
                    documentOpenPassword,
                    O,
                    P,
                    documentId,
                    revision,
                    EncryptMetadata,
                    Length / 8,
                    md5
                );
            }
            else if (revision >= 5)
            {
                // Passes the permissions password when one is known, with the flag telling the
                // algorithm which password it received. The last argument distinguishes R 5 from R
                // 6.
                return PdfEncryptionAlgorithms.Algorithm2A(
                    permissionsPassword ?? documentOpenPassword,
                    permissionsPassword != null,
                    O,
                    OE,
                    U,
                    UE,
                    aes,
                    sha256,
                    sha384,
                    sha512,
                    revision == 5
                );
            }

            throw new InvalidOperationException(NotAccordingToStandard);
        }

        #endregion

        #region CreateSecurityHandler

        /// <summary>
        /// Creates only the primitives the level needs: MD5 and RC4 for the RC4 and AES_128 levels,
        /// and AES, the SHA-2 hashes and rng for AES_256. The rest stay null.
        /// </summary>
        internal override PdfSecurityHandler CreateSecurityHandler(PdfString documentId, PdfVersion? version)
        {
            bool maintainBackwardCompatibility = false;
            MD5 md5 = null;
            RC4 rc4 = null;
            Aes aes = null;
            SHA256 sha256 = null;
            SHA384 sha384 = null;
            SHA512 sha512 = null;
            RandomNumberGenerator rng = null;

            if (encryptionLevel != PdfEncryptionLevel.AES_256)
            {
                // Backward compatibility applies only when a version is given and is at most PDF
                // 1.4; a null version never enables it.
                maintainBackwardCompatibility = version != null && PdfVersionHelper.CompareTo(version, PdfVersion.PDF_1_4) <= 0;
                md5 = MD5.Create();
                rc4 = RC4.Create();
            }
            else
            {
                aes = Aes.Create();
                sha256 = SHA256.Create();
                sha384 = SHA384.Create();
                sha512 = SHA512.Create();
                rng = RandomNumberGenerator.Create();
            }

            // A sealed dictionary keeps its existing entries; only a new one is built, and it must
            // be built before the key can be computed from it.
            if (!IsSealed)
                Build(maintainBackwardCompatibility, documentId, md5, rc4, aes, sha256, sha384, sha512, rng);

            // For AES_256 this receives a null md5, which is fine because only the revision 5/6
            // branch runs for that level.
            byte[] fileEncryptionKey = ComputeFileEncryptionKey(documentId, md5, aes, sha256, sha384, sha512);

            // The handler type follows the level's algorithm. The AES handler gets md5, which is
            // null for AES_256.
            switch (encryptionLevel.Algorithm)
            {
                case PdfEncryptionAlgorithm.RC4:
                    return new PdfStandardRC4SecurityHandler(this, fileEncryptionKey, md5, rc4);

                case PdfEncryptionAlgorithm.AES:
                    return new PdfStandardAesSecurityHandler(this, fileEncryptionKey, md5);

                default:
                    throw new InvalidOperationException(NotAccordingToStandard);
            }
        }

        #endregion

        #region Password Verification

        private const string DocumentOpenPasswordText = "Document Open password (supplied via PdfPasswordEncryption.DocumentOpenPassword property)";
        private const string PermissionsPasswordText = "Permissions password (supplied via PdfPasswordEncryption.PermissionsPassword property)";

        /// <summary>
        /// The open password is always checked; the permissions password is checked only when set,
        /// since null means it falls back to the open password.
        /// </summary>
        private void VerifyRevision4OrLessPassword()
        {
            if (IsInvalidRevision4OrLessPassword(documentOpenPassword))
                throw new InvalidPdfPasswordException(Messages.EncryptionRevision4OrLessPasswordInvalid(DocumentOpenPasswordText));

            if (permissionsPassword != null && IsInvalidRevision4OrLessPassword(permissionsPassword))
                throw new InvalidPdfPasswordException(Messages.EncryptionRevision4OrLessPasswordInvalid(PermissionsPasswordText));
        }

        /// <summary>
        /// An empty password is always accepted. A non-empty one must be fully encodable in
        /// PDFDocEncoding.
        /// </summary>
        private static bool IsInvalidRevision4OrLessPassword(string password)
        {
            return password.Length > 0 && !Text.PdfEncoding.CanPdfDocEncode(password);
        }

        #endregion

        #region SetPassword

        /// <summary>
        /// Overwrites both stored password fields with the outcome of CheckPassword, including on
        /// failure.
        /// </summary>
        internal PdfSetPasswordResult SetPassword(string password, PdfString documentId)
        {
            return CheckPassword(password, documentId, out documentOpenPassword, out permissionsPassword);
        }

        /// <summary>
        /// Tries the password as the permissions (owner) password first, then as the document open
        /// (user) password. The result tells which one matched through the out parameters.
        /// </summary>
        private PdfSetPasswordResult CheckPassword(string password, PdfString documentId, out string documentOpenPasswordOut, out string permissionsPasswordOut)
        {
            // Both outputs start as null, so an invalid password or bad encoding leaves both null.
            documentOpenPasswordOut = permissionsPasswordOut = null;
            bool valid = false;

            if (R <= 4)
            {
                if (IsInvalidRevision4OrLessPassword(password))
                    return PdfSetPasswordResult.InvalidEncoding;

                RC4 rc4 = RC4.Create();

                using (MD5 md5 = MD5.Create())
                {
                    string openPassword;

                    // Algorithm7 recovers the open password from O. When the supplied password
                    // equals it, the user and owner passwords are the same, so no separate
                    // permissions password is stored.
                    if ((valid = PdfEncryptionAlgorithms.Algorithm7(password, R, Length / 8, md5, rc4, O, P, documentId, EncryptMetadata, U, out openPassword)))
                    {
                        permissionsPasswordOut = password != openPassword ? password : null;
                        documentOpenPasswordOut = openPassword;
                    }
                    else if ((valid = PdfEncryptionAlgorithms.Algorithm6(password, O, P, documentId, R, EncryptMetadata, Length / 8, md5, rc4, U)))
                    {
                        documentOpenPasswordOut = password;
                    }
                }
            }
            else
            {
                using (Aes aes = Aes.Create())
                {
                    using (SHA256 sha256 = SHA256.Create())
                    {
                        using (SHA384 sha384 = SHA384.Create())
                        {
                            using (SHA512 sha512 = SHA512.Create())
                            {
                                // R 5 and R 6 share these checks; the final flag tells the
                                // algorithms which revision's hashing to use.
                                if ((valid = PdfEncryptionAlgorithms.Algorithm12(password, O, U, aes, sha256, sha384, sha512, R == 5)))
                                {
                                    permissionsPasswordOut = password;
                                }
                                else if ((valid = PdfEncryptionAlgorithms.Algorithm11(password, U, aes, sha256, sha384, sha512, R == 5)))
                                {
                                    documentOpenPasswordOut = password;
                                }
                            }
                        }
                    }
                }
            }

            // Returning Invalid only when neither check matched means an owner match takes
            // precedence over a user match.
            if (!valid)
                return PdfSetPasswordResult.Invalid;

            return PdfSetPasswordResult.Correct;
        }

        #endregion

        #region Clone

        /// <summary>
        /// Copies only the five settings into a new instance with a fresh empty dictionary; O, U, P
        /// and the other dictionary entries are not carried over.
        /// </summary>
        internal PdfPasswordEncryption Clone()
        {
            return new PdfPasswordEncryption
            {
                documentOpenPassword = documentOpenPassword,
                permissionsPassword = permissionsPassword,
                permissions = permissions,
                encryptionLevel = encryptionLevel,
                options = options
            };
        }

        #endregion

        #endregion

        #region Properties

        #region Standard

        /// <summary>
        /// Cast directly, so a missing or non-numeric R entry throws an exception from the cast or
        /// lookup.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal double R
        {
            get { return ((PdfNumber)dictionary[REntryInfo]).Value; }
            private set { dictionary[REntryInfo] = PdfNumber.Create(value); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfString O
        {
            get { return (PdfString)dictionary[OEntryInfo]; }
            set { dictionary[OEntryInfo] = value; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfString U
        {
            get { return (PdfString)dictionary[UEntryInfo]; }
            set { dictionary[UEntryInfo] = value; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfString OE
        {
            get { return (PdfString)dictionary[OEEntryInfo]; }
            set { dictionary[OEEntryInfo] = value; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfString UE
        {
            get { return (PdfString)dictionary[UEEntryInfo]; }
            set { dictionary[UEEntryInfo] = value; }
        }

        /// <summary>
        /// A P stored as a long is truncated without overflow checks. For example, 4294963396
        /// becomes -3900, the same 32 bits.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int P
        {
            get
            {
                PdfInteger p = dictionary.GetValue<PdfInteger>(PEntryInfo);

                if (p.IsLong)
                    return unchecked((int)p.LongValue);

                return p.Value;
            }
            set { dictionary[PEntryInfo] = PdfInteger.Create(value); }
        }

        /// <summary>
        /// Write-only; Perms is produced in BuildRevision6 and never read back by this class.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfString Perms
        {
            set { dictionary[PermsEntryInfo] = value; }
        }

        /// <summary>
        /// An absent entry reads as true, and the setter removes the entry for true, so only false
        /// is ever stored.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool EncryptMetadata
        {
            get { return ((PdfBoolean)dictionary[EncryptMetadataEntryInfo])?.Value ?? true; }
            set { dictionary[EncryptMetadataEntryInfo] = value ? null : PdfBoolean.False; }
        }

        #endregion

        #region Standard Security Crypt Filter

        /// <summary>
        /// The one crypt filter, stored and fetched under the StdCF name through the base class.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfCryptFilter CryptFilter
        {
            get { return GetCryptFilter(StdCFName); }
            set { SetCryptFilter(StdCFName, value); }
        }

        #endregion

        #region Document Encryption

        /// <summary>
        /// Gets or sets document open (user) password.
        /// </summary>
        /// <remarks>Changes will be applied after attaching the security handler to a document.</remarks>
        public string DocumentOpenPassword
        {
            get { return documentOpenPassword; }
            set
            {
                VerifyCanChange();

                // Null is normalized to empty so the length and encoding checks never see null.
                documentOpenPassword = value ?? string.Empty;
            }
        }

        /// <summary>
        /// Gets or sets permissions (owner) password; if not set, the document open password is returned.
        /// </summary>
        /// <remarks>Changes will be applied after attaching the security handler to a document.</remarks>
        public string PermissionsPassword
        {
            // Falls back to the open password, so callers never see null unless both fields are
            // null after a failed SetPassword.
            get { return permissionsPassword ?? documentOpenPassword; }
            set
            {
                VerifyCanChange();

                permissionsPassword = value;
            }
        }

        /// <summary>
        /// Gets or sets user access permissions (protected with owner password).
        /// </summary>
        /// <remarks>Changes will be applied after attaching the security handler to a document.</remarks>
        public PdfUserAccessPermissions Permissions
        {
            // An explicitly set or file-read value wins. Otherwise the default depends on whether
            // a permissions password exists.
            get { return permissions ?? (permissionsPassword != null ? ownerPermissions : userPermissions); }
            set
            {
                VerifyCanChange();

                permissions = value;
            }
        }

        /// <summary>
        /// Gets or sets encryption level.
        /// </summary>
        /// <remarks>Changes will be applied after attaching the security handler to a document. Default value is <see cref="PdfEncryptionLevel.AES_128"/>.</remarks>
        public PdfEncryptionLevel EncryptionLevel
        {
            get { return encryptionLevel; }
            set
            {
                VerifyCanChange();

                // Only the four levels that Build and CreateCryptFilter can map are accepted.
                if (value != PdfEncryptionLevel.RC4_40 &&
                    value != PdfEncryptionLevel.RC4_128 &&
                    value != PdfEncryptionLevel.AES_128 &&
                    value != PdfEncryptionLevel.AES_256)
                {
                    throw new ArgumentException("The specified encryption level is not supported. Supported encryption levels for password-based encryption are: 40-bit RC4, 128-bit RC4, 128-bit AES and 256-bit AES.",
                        nameof(value));
                }

                encryptionLevel = value;
            }
        }

        /// <summary>
        /// Gets or sets encryption options.
        /// </summary>
        /// <remarks>Changes will be applied after attaching the security handler to a document. Default value is <see cref="PdfEncryptionOptions.EncryptAll"/> and most of the time you don't need to change this default.</remarks>
        public PdfEncryptionOptions Options
        {
            get { return options; }
            set
            {
                VerifyCanChange();
                options = value;

                // Metadata encryption without content encryption is dropped. For example,
                // EncryptMetadata | EncryptEmbeddedFiles is stored as EncryptEmbeddedFiles.
                if ((options & PdfEncryptionOptions.EncryptMetadata) != 0 && (options & PdfEncryptionOptions.EncryptContent) == 0)
                    options &= ~PdfEncryptionOptions.EncryptMetadata;
            }
        }

        /// <summary>
        /// Read from options, which the constructor rebuilds for sealed dictionaries and Build uses
        /// for new ones.
        /// </summary>
        internal override bool EncryptMetadataStreams
        {
            get { return (options & PdfEncryptionOptions.EncryptMetadata) != 0; }
        }
        #endregion

        #endregion
    }
}
