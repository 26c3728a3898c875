/*
 * Implements the standard password security handler for PDF encryption, both for reading and for
 * writing. When reading, the constructor decodes the V, R, P and crypt-filter entries of a sealed
 * dictionary into an encryption level, options and permissions. SetPassword then checks a supplied
 * password against the stored O and U strings and records which password it matched. When writing,
 * settings made through the public properties, each guarded by VerifyCanChange, are turned by
 * Build into a revision 2, 3, 4 or 6 dictionary the first time CreateSecurityHandler runs on an
 * unsealed instance. Either way CreateSecurityHandler then derives the file encryption key from
 * the dictionary entries and the known passwords, and wraps it in an RC4 or AES security handler.
 */
using System;
using System.Diagnostics;
using System.Security.Cryptography;
using RalsaLin.Cryptography;
using RalsaLin.Pdf.Filters;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Text;

namespace RalsaLin.Pdf.Security
{
    /// <content>
    /// Contains the definitions related to the standard security handler.
    /// </content>
    internal sealed class PdfPasswordEncryption : PdfEncryption
    {
        /// <summary>
        /// Shared by every rejection of inconsistent encryption entries, both while decoding a
        /// sealed dictionary and while deriving the file encryption key.
        /// </summary>
        private const string MalformedDocumentMessage =
            "Encryption information specified in the PDF file is not according to PDF standard.";

        /// <summary>
        /// Starts from an empty dictionary for a new encryption setup; the public properties keep
        /// their field defaults (AES-128, EncryptAll, empty open password) until Build writes the
        /// entries.
        /// </summary>
        internal PdfPasswordEncryption()
            : this(PdfDictionary.Create(13))
        {
        }

        internal PdfPasswordEncryption(PdfDictionary dictionary)
            : base(dictionary)
        {
            // Only a sealed dictionary, which already holds the encryption entries, is decoded; an
            // unsealed one keeps the field defaults so that Build can fill it later.
            if (this.IsSealed)
            {
                double v = this.V;
                double r = this.R;
                // P is read before the switch because InitializeRevision2 may widen it by
                // reference before it becomes the stored permissions at the end.
                int p = this.P;
                switch (v)
                {
                    // V 1 normally means revision 2, but R 3 under V 1 is accepted and decoded as
                    // revision 3; any other R under V 1 goes to InitializeRevision2, which accepts
                    // only R 2.
                    case 1:
                        if (r == 3)
                        {
                            this.InitializeRevision3(r);
                        }
                        else
                        {
                            this.InitializeRevision2(r, ref p);
                        }

                        break;
                    case 2:
                        this.InitializeRevision3(r);
                        break;
                    // V 4 and V 5 both describe encryption through crypt filters, so they share
                    // one path that checks R against V and reads the StdCF filter.
                    case 4:
                    case 5:
                        this.InitializeRevision4Or6(v, r);
                        break;
                    default:
                        throw new InvalidOperationException(MalformedDocumentMessage);
                }

                // Stored explicitly, so the Permissions getter never falls back to the
                // password-based defaults for a document read from a file.
                this.permissions = ToPermissions(p);
            }
        }

        /// <summary>
        /// R, O, U and P are required entries available since PDF 1.0 and belong to the standard
        /// security handler.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo REntryInfo = new PdfDictionaryEntryInfo(
            "R",
            PdfValueTypes.Number,
            PdfDictionaryEntryInfoOptions.StandardSecurityHandler,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo OEntryInfo = new PdfDictionaryEntryInfo(
            "O",
            PdfValueTypes.String,
            PdfDictionaryEntryInfoOptions.StandardSecurityHandler,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo UEntryInfo = new PdfDictionaryEntryInfo(
            "U",
            PdfValueTypes.String,
            PdfDictionaryEntryInfoOptions.StandardSecurityHandler,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Required);

        /// <summary>
        /// OE, UE and Perms are optional PDF 2.0 entries; in this class only BuildRevision6 writes
        /// them.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo OEEntryInfo = new PdfDictionaryEntryInfo(
            "OE",
            PdfValueTypes.String,
            PdfDictionaryEntryInfoOptions.None,
            PdfVersion.PDF_2_0,
            PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo UEEntryInfo = new PdfDictionaryEntryInfo(
            "UE",
            PdfValueTypes.String,
            PdfDictionaryEntryInfoOptions.None,
            PdfVersion.PDF_2_0,
            PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo PEntryInfo = new PdfDictionaryEntryInfo(
            "P",
            PdfValueTypes.Number,
            PdfDictionaryEntryInfoOptions.StandardSecurityHandler,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo PermsEntryInfo = new PdfDictionaryEntryInfo(
            "Perms",
            PdfValueTypes.String,
            PdfDictionaryEntryInfoOptions.None,
            PdfVersion.PDF_2_0,
            PdfValueOptions.Optional);

        /// <summary>
        /// Optional since PDF 1.5; when the entry is absent, the EncryptMetadata property reads as
        /// true.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo EncryptMetadataEntryInfo = new PdfDictionaryEntryInfo(
            "EncryptMetadata",
            PdfValueTypes.Boolean,
            PdfDictionaryEntryInfoOptions.StandardSecurityHandler,
            PdfVersion.PDF_1_5,
            PdfValueOptions.Optional);

        /// <summary>
        /// Name of the single crypt filter that CryptFilter reads and writes, and that the stream,
        /// string and embedded-file filter names point at whenever that kind of data is encrypted.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfName StdCFName = PdfName.Intern("StdCF");

        /// <summary>
        /// Null means no separate permissions password exists; PermissionsPassword then reports the
        /// open password, and the default permissions change.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string permissionsPassword;

        /// <summary>
        /// Null until set by a caller or by decoding a sealed dictionary; the Permissions getter
        /// substitutes defaults while it is null.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfUserAccessPermissions? permissions;

        /// <summary>
        /// R is a double, so the revision checks elsewhere are numeric; a fractional value such as
        /// 4.5 passes neither of ComputeFileEncryptionKey's range checks and is rejected there.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal double R
        {
            get { return ((PdfNumber)this.dictionary[REntryInfo]).Value; }

            private set { this.dictionary[REntryInfo] = PdfNumber.Create(value); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfString O
        {
            get { return (PdfString)this.dictionary[OEntryInfo]; }

            set { this.dictionary[OEntryInfo] = value; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfString U
        {
            get { return (PdfString)this.dictionary[UEntryInfo]; }

            set { this.dictionary[UEntryInfo] = value; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfString OE
        {
            get { return (PdfString)this.dictionary[OEEntryInfo]; }

            set { this.dictionary[OEEntryInfo] = value; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfString UE
        {
            get { return (PdfString)this.dictionary[UEEntryInfo]; }

            set { this.dictionary[UEEntryInfo] = value; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private int P
        {
            get
            {
                PdfInteger p = this.dictionary.GetValue<PdfInteger>(PEntryInfo);
                // P may be stored as an unsigned value: 4294963392 (0xFFFFF0C0) does not fit an
                // int, so it is narrowed through uint to its 32-bit pattern, giving -3904, the
                // same value FromPermissions produces for an empty permission set.
                return p.IsLong ? unchecked((int)(uint)p.LongValue) : p.Value;
            }

            set { this.dictionary[PEntryInfo] = PdfInteger.Create(value); }
        }

        /// <summary>
        /// Write-only: the value comes from Algorithm10 during BuildRevision6 and is never read
        /// back by this class.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfString Perms
        {
            set { this.dictionary[PermsEntryInfo] = value; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool EncryptMetadata
        {
            // A missing entry counts as true.
            get { return ((PdfBoolean)this.dictionary[EncryptMetadataEntryInfo])?.Value ?? true; }

            // True is stored as null and false as an explicit False, so the getter's null fallback
            // supplies true and only false is written as a boolean.
            set { this.dictionary[EncryptMetadataEntryInfo] = value ? null : PdfBoolean.False; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfCryptFilter CryptFilter
        {
            // InitializeRevision4Or6 reads this filter from a sealed V 4 or V 5 dictionary, and
            // both BuildRevision4 and BuildRevision6 replace it with a new filter object.
            get { return this.GetCryptFilter(StdCFName); }

            set { this.SetCryptFilter(StdCFName, value); }
        }

        public string DocumentOpenPassword
        {
            get { return this.documentOpenPassword; }

            set
            {
                this.VerifyCanChange();
                // Null is stored as an empty string, so the build and verification code can read
                // Length on the open password without a null check.
                this.documentOpenPassword = value ?? string.Empty;
            }
        }

        public string PermissionsPassword
        {
            // Falls back to the open password, so when no separate one is set, BuildRevision6's
            // Algorithm9 call derives the owner entries from the open password.
            get { return this.permissionsPassword ?? this.documentOpenPassword; }

            set
            {
                this.VerifyCanChange();
                // Null is kept as given because it marks that no separate permissions password
                // exists.
                this.permissionsPassword = value;
            }
        }

        public PdfUserAccessPermissions Permissions
        {
            // When neither a caller nor the file set permissions, a separate permissions password
            // selects the narrower ownerPermissions (without ChangeContent and CopyContent);
            // otherwise userPermissions applies.
            get { return this.permissions ?? (this.permissionsPassword != null ? ownerPermissions : userPermissions); }

            set
            {
                this.VerifyCanChange();
                this.permissions = value;
            }
        }

        public PdfEncryptionLevel EncryptionLevel
        {
            get { return this.encryptionLevel; }

            set
            {
                this.VerifyCanChange();
                // Only these four levels are accepted, matching the four branches of
                // CreateCryptFilter and the level mapping used when decoding.
                if (!(value == PdfEncryptionLevel.RC4_40) &&
                    !(value == PdfEncryptionLevel.RC4_128) &&
                    !(value == PdfEncryptionLevel.AES_128) &&
                    !(value == PdfEncryptionLevel.AES_256))
                {
                    throw new ArgumentException(
                        "The specified encryption level is not supported. Supported encryption levels for password-based encryption are: 40-bit RC4, 128-bit RC4, 128-bit AES and 256-bit AES.",
                        nameof(value));
                }

                this.encryptionLevel = value;
            }
        }

        public PdfEncryptionOptions Options
        {
            get { return this.options; }

            set
            {
                this.VerifyCanChange();
                this.options = value;
                // Example: assigning EncryptMetadata alone stores None, because metadata
                // encryption without content encryption is dropped; InitializeRevision4Or6 applies
                // the same rule when decoding.
                if ((this.options & PdfEncryptionOptions.EncryptMetadata) != 0 &&
                    (this.options & PdfEncryptionOptions.EncryptContent) == 0)
                {
                    this.options &= ~PdfEncryptionOptions.EncryptMetadata;
                }
            }
        }

        internal override bool EncryptMetadataStreams
        {
            // Reads the normalized options, so it is true only when content encryption is on as
            // well.
            get { return (this.options & PdfEncryptionOptions.EncryptMetadata) != 0; }
        }

        #region Initialization

        /// <summary>
        /// Permissions that a revision 2 P value has no bits for; Build picks revision 2 only when
        /// all of them are granted, and decoding a revision 2 file adds them to P.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfUserAccessPermissions revision3Permissions =
            PdfUserAccessPermissions.FillForm |
            PdfUserAccessPermissions.CopyContentForAccessibility |
            PdfUserAccessPermissions.AssembleDocument |
            PdfUserAccessPermissions.PrintHighResolution;

        /// <summary>
        /// Default when there is no separate permissions password.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfUserAccessPermissions userPermissions =
            PdfUserAccessPermissions.Print |
            PdfUserAccessPermissions.ChangeContent |
            PdfUserAccessPermissions.CopyContent |
            PdfUserAccessPermissions.CommentAndFillForm |
            PdfUserAccessPermissions.FillForm |
            PdfUserAccessPermissions.CopyContentForAccessibility |
            PdfUserAccessPermissions.PrintHighResolution;

        /// <summary>
        /// Default when a separate permissions password exists.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfUserAccessPermissions ownerPermissions =
            PdfUserAccessPermissions.Print |
            PdfUserAccessPermissions.CommentAndFillForm |
            PdfUserAccessPermissions.FillForm |
            PdfUserAccessPermissions.CopyContentForAccessibility |
            PdfUserAccessPermissions.PrintHighResolution;

        /// <summary>
        /// Empty rather than null, so the password checks and key algorithms always receive a
        /// string.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string documentOpenPassword = string.Empty;

        /// <summary>
        /// Default level for a new setup; decoding a sealed dictionary overwrites it.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfEncryptionLevel encryptionLevel = PdfEncryptionLevel.AES_128;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfEncryptionOptions options = PdfEncryptionOptions.EncryptAll;

        private void InitializeRevision2(double r, ref int p)
        {
            // Reached for V 1 with any R other than 3, so only R 2 passes.
            if (r != 2)
            {
                throw new InvalidOperationException(MalformedDocumentMessage);
            }

            // Revision 2 cannot express these permissions, so they are ORed into P and a revision
            // 2 file reports them as granted.
            p = p | (int)revision3Permissions;
            this.encryptionLevel = PdfEncryptionLevel.RC4_40;
            this.options = PdfEncryptionOptions.EncryptAll;
        }

        private void InitializeRevision3(double r)
        {
            if (r != 3)
            {
                throw new InvalidOperationException(MalformedDocumentMessage);
            }

            // Length is the key length in bits; only 40 and 128 map to a level, and anything else
            // is rejected as malformed.
            switch (this.Length)
            {
                case 40:
                    this.encryptionLevel = PdfEncryptionLevel.RC4_40;
                    break;
                case 128:
                    this.encryptionLevel = PdfEncryptionLevel.RC4_128;
                    break;
                default:
                    throw new InvalidOperationException(MalformedDocumentMessage);
            }

            this.options = PdfEncryptionOptions.EncryptAll;
        }

        private void InitializeRevision4Or6(double v, double r)
        {
            // Example: V 4 with R 6 and V 5 with R 4 are both rejected, while V 5 accepts R 5 as
            // well as R 6.
            if ((v == 4 && r != 4) || (v == 5 && r != 6 && r != 5))
            {
                throw new InvalidOperationException(MalformedDocumentMessage);
            }

            PdfCryptFilter cryptFilter = this.CryptFilter;
            // The crypt method decides the level, and each method is valid only with its own V: V2
            // and AESV2 with 4, AESV3 with 5.
            switch (cryptFilter.CFM)
            {
                case PdfCryptFilterMethod.V2:
                    if (v != 4)
                    {
                        throw new InvalidOperationException(MalformedDocumentMessage);
                    }

                    // The filter Length is in bytes: 5 is 40-bit and 16 is 128-bit, the same
                    // values CreateCryptFilter writes.
                    switch (cryptFilter.Length)
                    {
                        case 5:
                            this.encryptionLevel = PdfEncryptionLevel.RC4_40;
                            break;
                        case 16:
                            this.encryptionLevel = PdfEncryptionLevel.RC4_128;
                            break;
                        default:
                            throw new InvalidOperationException(MalformedDocumentMessage);
                    }

                    break;
                case PdfCryptFilterMethod.AESV2:
                    if (v != 4)
                    {
                        throw new InvalidOperationException(MalformedDocumentMessage);
                    }

                    this.encryptionLevel = PdfEncryptionLevel.AES_128;
                    break;
                case PdfCryptFilterMethod.AESV3:
                    if (v != 5)
                    {
                        throw new InvalidOperationException(MalformedDocumentMessage);
                    }

                    this.encryptionLevel = PdfEncryptionLevel.AES_256;
                    break;
                default:
                    throw new InvalidOperationException(MalformedDocumentMessage);
            }

            // Options are rebuilt from the filter names, starting from None because SetOptions
            // only sets flags. The stream and string filters both feed EncryptContent, so either
            // one naming StdCF turns it on.
            this.options = PdfEncryptionOptions.None;
            SetOptions(ref this.options, this.StreamFilterName, PdfEncryptionOptions.EncryptContent);
            SetOptions(ref this.options, this.StringFilterName, PdfEncryptionOptions.EncryptContent);
            SetOptions(ref this.options, this.EmbeddedFileFilterName, PdfEncryptionOptions.EncryptEmbeddedFiles);
            // Metadata counts as encrypted only when content is encrypted too, the same rule the
            // Options setter keeps.
            if (this.EncryptMetadata && (this.options & PdfEncryptionOptions.EncryptContent) != 0)
            {
                this.options |= PdfEncryptionOptions.EncryptMetadata;
            }
        }

        /// <summary>
        /// StdCF sets the flag, Identity leaves it unchanged and any other filter name is rejected;
        /// the flag is never cleared here.
        /// </summary>
        private static void SetOptions(ref PdfEncryptionOptions options, PdfCryptFilterName filterName,
            PdfEncryptionOptions flag)
        {
            switch (filterName)
            {
                case PdfCryptFilterName.Identity:
                    break;
                case PdfCryptFilterName.StdCF:
                    options |= flag;
                    break;
                default:
                    throw new InvalidOperationException(MalformedDocumentMessage);
            }
        }

        #endregion

        private void Build(bool maintainBackwardCompatibility, PdfString documentId, MD5 md5, RC4 rc4, Aes aes,
            SHA256 sha256, SHA384 sha384, SHA512 sha512, RandomNumberGenerator rng)
        {
            // Written first, before the branch, so every revision gets the standard handler name.
            this.Filter = StandardName;
            // RC4 40-bit produces revision 2 only when everything is encrypted and every
            // permission that revision 2 cannot express is granted.
            if (this.encryptionLevel == PdfEncryptionLevel.RC4_40 &&
                this.options == PdfEncryptionOptions.EncryptAll &&
                (this.Permissions & revision3Permissions) == revision3Permissions)
            {
                this.BuildRevision2(documentId, md5, rc4);
                return;
            }

            // With everything encrypted, AES levels always build revision 6 or 4. RC4 levels build
            // revision 3, or revision 2 for RC4_40, only when backward compatibility is requested,
            // otherwise revision 4 with a V2 crypt filter. Example: RC4_128 with a version of 1.4
            // or older builds revision 3; with a newer or unknown version it builds revision 4.
            if (this.options == PdfEncryptionOptions.EncryptAll)
            {
                if ((this.Permissions & revision3Permissions) != revision3Permissions)
                {
                    if (this.encryptionLevel == PdfEncryptionLevel.AES_256)
                    {
                        this.BuildRevision6(aes, sha256, sha384, sha512, rng);
                    }
                    else if (this.encryptionLevel == PdfEncryptionLevel.AES_128)
                    {
                        this.BuildRevision4(documentId, md5, rc4);
                    }
                    else if (maintainBackwardCompatibility)
                    {
                        this.BuildRevision3(documentId, md5, rc4);
                    }
                    else
                    {
                        this.BuildRevision4(documentId, md5, rc4);
                    }
                }
                else
                {
                    if (this.encryptionLevel == PdfEncryptionLevel.AES_256)
                    {
                        this.BuildRevision6(aes, sha256, sha384, sha512, rng);
                    }
                    else if (this.encryptionLevel == PdfEncryptionLevel.AES_128)
                    {
                        this.BuildRevision4(documentId, md5, rc4);
                    }
                    else if (maintainBackwardCompatibility)
                    {
                        if (this.encryptionLevel == PdfEncryptionLevel.RC4_40)
                        {
                            this.BuildRevision2(documentId, md5, rc4);
                        }
                        else
                        {
                            this.BuildRevision3(documentId, md5, rc4);
                        }
                    }
                    else
                    {
                        this.BuildRevision4(documentId, md5, rc4);
                    }
                }
            }
            else
            {
                // Partial encryption needs crypt filters, so only revisions 4 and 6 are built here
                // and the compatibility flag has no effect.
                if (this.options == PdfEncryptionOptions.EncryptEmbeddedFiles)
                {
                    // With only embedded files encrypted, the separate permissions password is
                    // discarded before building, so the owner entries are derived without it and
                    // an unset Permissions falls back to userPermissions.
                    this.permissionsPassword = null;
                }

                if (this.encryptionLevel == PdfEncryptionLevel.AES_256)
                {
                    this.BuildRevision6(aes, sha256, sha384, sha512, rng);
                }
                else
                {
                    this.BuildRevision4(documentId, md5, rc4);
                }

                if (this.options == PdfEncryptionOptions.EncryptEmbeddedFiles)
                {
                    // Set after building because both build methods replace CryptFilter with a new
                    // object, which would drop an earlier AuthEvent.
                    this.CryptFilter.AuthEvent = PdfAuthorizationEvent.EFOpen;
                }
            }
        }

        private void BuildRevision6(Aes aes, SHA256 sha256, SHA384 sha384, SHA512 sha512, RandomNumberGenerator rng)
        {
            // For revision 6 the file encryption key is random, whereas revisions 2 to 4 derive it
            // from the password, O, P and document ID.
            byte[] fileEncryptionKey = new byte[32];
            PdfEncryptionAlgorithms.GetRandomBytes(rng, fileEncryptionKey);

            this.V = 5;
            this.Length = this.encryptionLevel.KeyLength;
            this.CryptFilter = new PdfCryptFilter { CFM = PdfCryptFilterMethod.AESV3 };
            this.StreamFilterName = (this.options & PdfEncryptionOptions.EncryptContent) != 0
                ? PdfCryptFilterName.StdCF
                : PdfCryptFilterName.Identity;
            this.StringFilterName = (this.options & PdfEncryptionOptions.EncryptContent) != 0
                ? PdfCryptFilterName.StdCF
                : PdfCryptFilterName.Identity;
            this.EmbeddedFileFilterName = (this.options & PdfEncryptionOptions.EncryptEmbeddedFiles) != 0
                ? PdfCryptFilterName.StdCF
                : PdfCryptFilterName.Identity;
            this.R = 6;
            byte[] userEncryptedKey;
            // U is computed before O because Algorithm9 takes the U string as input; the out
            // parameters receive the file key encrypted under each password, later stored as UE
            // and OE.
            PdfString userKey = PdfString.Create(PdfStringForm.Literal, PdfEncryptionAlgorithms.Algorithm8(this.documentOpenPassword,
                fileEncryptionKey, aes, sha256, sha384, sha512, rng, out userEncryptedKey));
            byte[] ownerEncryptedKey;
            this.O = PdfString.Create(PdfStringForm.Literal,
                PdfEncryptionAlgorithms.Algorithm9(this.PermissionsPassword, fileEncryptionKey, userKey, aes, sha256,
                    sha384, sha512, rng, out ownerEncryptedKey));
            this.U = userKey;
            this.OE = PdfString.Create(PdfStringForm.Literal, ownerEncryptedKey);
            this.UE = PdfString.Create(PdfStringForm.Literal, userEncryptedKey);
            // P must be written before Algorithm10 reads this.P back to produce the Perms string.
            this.P = FromPermissions(this.Permissions);
            bool encryptMetadata = (this.options & PdfEncryptionOptions.EncryptMetadata) != 0;
            this.Perms = PdfString.Create(PdfStringForm.Literal,
                PdfEncryptionAlgorithms.Algorithm10(fileEncryptionKey, this.P, encryptMetadata, aes));
            this.EncryptMetadata = encryptMetadata;
        }

        private void BuildRevision4(PdfString documentId, MD5 md5, RC4 rc4)
        {
            // Passwords for revision 4 and lower must be encodable; this runs before any
            // revision-specific entry is written.
            this.VerifyRevision4OrLessPassword();
            this.V = 4;
            this.Length = this.encryptionLevel.KeyLength;
            this.CryptFilter = CreateCryptFilter(this.encryptionLevel);
            this.StreamFilterName = (this.options & PdfEncryptionOptions.EncryptContent) != 0
                ? PdfCryptFilterName.StdCF
                : PdfCryptFilterName.Identity;
            this.StringFilterName = (this.options & PdfEncryptionOptions.EncryptContent) != 0
                ? PdfCryptFilterName.StdCF
                : PdfCryptFilterName.Identity;
            this.EmbeddedFileFilterName = (this.options & PdfEncryptionOptions.EncryptEmbeddedFiles) != 0
                ? PdfCryptFilterName.StdCF
                : PdfCryptFilterName.Identity;
            this.R = 4;
            // R is written first because Algorithm3 reads this.R; Length / 8 converts bits to
            // bytes, e.g. 128 to 16. The field permissionsPassword is passed, so Algorithm3
            // receives null when no separate password exists.
            this.O = PdfString.Create(PdfStringForm.Literal,
                PdfEncryptionAlgorithms.Algorithm3(this.permissionsPassword, this.documentOpenPassword, this.R,
                    this.Length / 8, md5, rc4));
            int permissions = FromPermissions(this.Permissions);
            bool encryptMetadata = (this.options & PdfEncryptionOptions.EncryptMetadata) != 0;
            // O is computed before U because Algorithm5 takes the new O string as input.
            this.U = PdfString.Create(PdfStringForm.Literal,
                PdfEncryptionAlgorithms.Algorithm5(this.documentOpenPassword, this.O, permissions, documentId, this.R,
                    encryptMetadata, this.Length / 8, md5, rc4));
            this.P = permissions;
            this.EncryptMetadata = encryptMetadata;
        }

        /// <summary>
        /// Revision 3 uses no crypt filter; unlike revision 4, the metadata flag passed to
        /// Algorithm5 is read from the dictionary entry rather than from the options.
        /// </summary>
        private void BuildRevision3(PdfString documentId, MD5 md5, RC4 rc4)
        {
            this.VerifyRevision4OrLessPassword();
            this.V = 2;
            this.Length = this.encryptionLevel.KeyLength;
            this.R = 3;
            this.O = PdfString.Create(PdfStringForm.Literal,
                PdfEncryptionAlgorithms.Algorithm3(this.permissionsPassword, this.documentOpenPassword, this.R,
                    this.Length / 8, md5, rc4));
            int permissions = FromPermissions(this.Permissions);
            this.U = PdfString.Create(PdfStringForm.Literal,
                PdfEncryptionAlgorithms.Algorithm5(this.documentOpenPassword, this.O, permissions, documentId, this.R,
                    this.EncryptMetadata, this.Length / 8, md5, rc4));
            this.P = permissions;
        }

        /// <summary>
        /// Revision 2 computes U with Algorithm4 instead of Algorithm5, and this method does not
        /// assign Length.
        /// </summary>
        private void BuildRevision2(PdfString documentId, MD5 md5, RC4 rc4)
        {
            this.VerifyRevision4OrLessPassword();
            this.V = 1;
            this.R = 2;
            this.O = PdfString.Create(PdfStringForm.Literal,
                PdfEncryptionAlgorithms.Algorithm3(this.permissionsPassword, this.documentOpenPassword, this.R,
                    this.Length / 8, md5, rc4));
            int permissions = FromPermissions(this.Permissions);
            this.U = PdfString.Create(PdfStringForm.Literal,
                PdfEncryptionAlgorithms.Algorithm4(this.documentOpenPassword, this.O, permissions, documentId, this.R,
                    this.EncryptMetadata, this.Length / 8, md5, rc4));
            this.P = permissions;
        }

        private static PdfUserAccessPermissions ToPermissions(int p)
        {
            // Keeps bits 3 to 6 and 9 to 12 of P (mask 0xF3C); all other bits, including the fixed
            // ones FromPermissions sets, are dropped.
            return (PdfUserAccessPermissions)(p & 0xF3C);
        }

        private static int FromPermissions(PdfUserAccessPermissions permissions)
        {
            // Example: an empty permission set gives 0xFFFFF0C0 (-3904), with bits 7, 8 and 13 to
            // 32 set and bits 1 and 2 cleared by ~3.
            return (unchecked((int)0xFFFFF0C0) | (int)permissions) & ~3;
        }

        /// <summary>
        /// Filter lengths are in bytes; the AES filters are created without a Length.
        /// </summary>
        private static PdfCryptFilter CreateCryptFilter(PdfEncryptionLevel encryptionLevel)
        {
            if (encryptionLevel == PdfEncryptionLevel.RC4_40)
            {
                return new PdfCryptFilter { CFM = PdfCryptFilterMethod.V2, Length = 5 };
            }

            if (encryptionLevel == PdfEncryptionLevel.RC4_128)
            {
                return new PdfCryptFilter { CFM = PdfCryptFilterMethod.V2, Length = 16 };
            }

            if (encryptionLevel == PdfEncryptionLevel.AES_128)
            {
                return new PdfCryptFilter { CFM = PdfCryptFilterMethod.AESV2 };
            }

            if (encryptionLevel == PdfEncryptionLevel.AES_256)
            {
                return new PdfCryptFilter { CFM = PdfCryptFilterMethod.AESV3 };
            }

            throw new InvalidOperationException(MalformedDocumentMessage);
        }

        private byte[] ComputeFileEncryptionKey(PdfString documentId, MD5 md5, Aes aes, SHA256 sha256, SHA384 sha384,
            SHA512 sha512)
        {
            // Up to R 4 the key is derived from the open password, O, P and the document ID using
            // MD5. From R 5 it is recovered from OE or UE with whichever password is known, and
            // the second argument marks the permissions password as the owner. Any R strictly
            // between 4 and 5 is rejected.
            if (this.R <= 4)
            {
                return PdfEncryptionAlgorithms.Algorithm2(this.documentOpenPassword, this.O, this.P, documentId,
                    this.R, this.EncryptMetadata,
                    this.Length / 8, md5);
            }

            if (this.R >= 5)
            {
                return PdfEncryptionAlgorithms.Algorithm2A(
                    this.permissionsPassword ?? this.documentOpenPassword,
                    this.permissionsPassword != null, this.O, this.OE, this.U, this.UE, aes, sha256,
                    sha384, sha512, this.R == 5);
            }

            throw new InvalidOperationException(MalformedDocumentMessage);
        }

        internal override PdfSecurityHandler CreateSecurityHandler(PdfString documentId, PdfVersion? version)
        {
            // Only the primitives the chosen level needs are created and the others stay null; for
            // example, the AES-256 handler receives a null md5.
            bool maintainBackwardCompatibility = false;
            MD5 md5 = null;
            RC4 rc4 = null;
            Aes aes = null;
            SHA256 sha256 = null;
            SHA384 sha384 = null;
            SHA512 sha512 = null;
            RandomNumberGenerator rng = null;
            byte[] fileEncryptionKey;
            if (this.encryptionLevel != PdfEncryptionLevel.AES_256)
            {
                // Backward compatibility applies only when a version is given and it is 1.4 or
                // earlier; a null version never triggers it.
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

            // A sealed dictionary is used as read; only a new setup is built here.
            if (!this.IsSealed)
            {
                this.Build(maintainBackwardCompatibility, documentId, md5, rc4, aes, sha256, sha384, sha512, rng);
            }

            // The key is derived after building, from the entries just written, so reading and
            // writing share the same derivation path.
            fileEncryptionKey = this.ComputeFileEncryptionKey(documentId, md5, aes, sha256, sha384, sha512);
            // Uses the encryptionLevel field, which decoding sets for a sealed dictionary and the
            // EncryptionLevel property sets for a new one.
            switch (encryptionLevel.Algorithm)
            {
                case PdfEncryptionAlgorithm.RC4:
                    return new PdfStandardRC4SecurityHandler(this, fileEncryptionKey, md5, rc4);
                case PdfEncryptionAlgorithm.AES:
                    return new PdfStandardAesSecurityHandler(this, fileEncryptionKey, md5);
                default:
                    throw new InvalidOperationException(MalformedDocumentMessage);
            }
        }

        private void VerifyRevision4OrLessPassword()
        {
            if (IsInvalidRevision4OrLessPassword(this.documentOpenPassword))
            {
                throw new InvalidPdfPasswordException(
                    Messages.EncryptionRevision4OrLessPasswordInvalid("Document Open password (supplied via PdfPasswordEncryption.DocumentOpenPassword property)"));
            }

            if ((this.permissionsPassword != null) && IsInvalidRevision4OrLessPassword(this.permissionsPassword))
            {
                throw new InvalidPdfPasswordException(
                    Messages.EncryptionRevision4OrLessPasswordInvalid("Permissions password (supplied via PdfPasswordEncryption.PermissionsPassword property)"));
            }
        }

        private static bool IsInvalidRevision4OrLessPassword(string password)
        {
            // An empty password is always accepted; a non-empty one must be encodable in
            // PDFDocEncoding.
            return (password.Length > 0) && !PdfEncoding.CanPdfDocEncode(password);
        }

        internal PdfSetPasswordResult SetPassword(string password, PdfString documentId)
        {
            // The out arguments write straight into the fields, so a failed check leaves both
            // passwords null and a correct one replaces both.
            return this.CheckPassword(password, documentId, out this.documentOpenPassword, out this.permissionsPassword);
        }

        private PdfSetPasswordResult CheckPassword(string password, PdfString documentId, out string documentOpenPasswordOut, out string permissionsPasswordOut)
        {
            documentOpenPasswordOut = null;
            permissionsPasswordOut = null;
            bool valid = false;
            // In both revision ranges the password is tried as the owner password first, then as
            // the open password.
            if (this.R <= 4)
            {
                // Only revisions 4 and lower report InvalidEncoding, and they report it before any
                // cryptographic check runs.
                if (IsInvalidRevision4OrLessPassword(password))
                {
                    return PdfSetPasswordResult.InvalidEncoding;
                }

                RC4 rc4 = RC4.Create();
                using (MD5 md5 = MD5.Create())
                {
                    // Algorithm7 also recovers the open password from O; if the supplied password
                    // equals it, there is no distinct permissions password and
                    // permissionsPasswordOut stays null.
                    if (valid = PdfEncryptionAlgorithms.Algorithm7(password, this.R, this.Length / 8, md5, rc4, this.O, this.P, documentId, this.EncryptMetadata, this.U, out string documentOpenPasswordTemp))
                    {
                        permissionsPasswordOut = password == documentOpenPasswordTemp ? null : password;
                        documentOpenPasswordOut = documentOpenPasswordTemp;
                    }
                    else if (valid = PdfEncryptionAlgorithms.Algorithm6(password, this.O, this.P, documentId, this.R, this.EncryptMetadata, this.Length / 8, md5, rc4, this.U))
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
                                // For R 5 and 6 the open password is not recovered from the owner
                                // password, so only permissionsPasswordOut is set;
                                // ComputeFileEncryptionKey later uses it through the ?? fallback.
                                if (valid = PdfEncryptionAlgorithms.Algorithm12(password, this.O, this.U, aes, sha256, sha384, sha512, this.R == 5))
                                {
                                    permissionsPasswordOut = password;
                                }
                                else if (valid = PdfEncryptionAlgorithms.Algorithm11(password, this.U, aes, sha256, sha384, sha512, this.R == 5))
                                {
                                    documentOpenPasswordOut = password;
                                }
                            }
                        }
                    }
                }
            }

            // Neither check matched; both out values remain null.
            if (!valid)
            {
                return PdfSetPasswordResult.Invalid;
            }

            return PdfSetPasswordResult.Correct;
        }

        /// <summary>
        /// Copies only the caller-facing settings into an instance with a fresh dictionary; no
        /// built entries are carried over, so the copy is built again from these values when
        /// CreateSecurityHandler runs.
        /// </summary>
        internal PdfPasswordEncryption Clone()
        {
            return new PdfPasswordEncryption
            {
                documentOpenPassword = this.documentOpenPassword,
                permissionsPassword = this.permissionsPassword,
                permissions = this.permissions,
                encryptionLevel = this.encryptionLevel,
                options = this.options
            };
        }
    }
}
