namespace RalsaLin.Document
{
    using RalsaLin.Cryptography;
    using RalsaLin.Cryptography.X509;
    using RalsaLin.Document.Drawing;
    using System;
    using System.Linq;
#if DEBUG
    using System.Diagnostics;
#endif
    using System.Security.Cryptography.X509Certificates;

    /// <summary>
    /// Contains the various options that apply for saving a format and optionally adding a digital signature.
    /// </summary>
    public abstract class DigitalSignatureSaveOptions : IDigitalId
    {
        internal sealed class DocumentCryptoService : CryptoService.CompositeCryptoService
        {
            internal DocumentCryptoService(CryptoService[] cryptoServices) : base(cryptoServices) { }

            protected override Exception CreateOperationNotAvailableException(CryptoService[] cryptoServices)
            {
                return new DocumentCryptoServiceOperationNotAvailableException(cryptoServices);
            }

            public static readonly CryptoService Default = new DocumentCryptoService(CryptoService.DefaultInstances);
        }

        private sealed class DocumentCryptoServiceOperationNotAvailableException : InvalidOperationException
        {
            internal DocumentCryptoServiceOperationNotAvailableException(CryptoService[] cryptoServices)
                : base(CreateMessage(cryptoServices))
            {
                this.HelpLink = cryptoServices[0].HelpLink;
            }

            private static string CreateMessage(CryptoService[] cryptoServices)
            {
                var join = Messages.Join(cryptoServices.Select(cryptoService => $"'{cryptoService.Name}' ({cryptoService.HelpLink})"), ", ", false);
                return $"NuGet package assembly {join} was not found. This assembly is required for PDF digital signature. Either make sure that .NET runtime is able to locate any of the required assemblies (https://docs.microsoft.com/en-us/dotnet/core/dependency-loading/default-probing) or derive from '{typeof(PdfDigitalSignatureSaveOptions).FullName}' class and implement 'Sign' method.";
            }
        }

#if DEBUG
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
#endif
        private object certificate;
#if DEBUG
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
#endif
        private byte[] certificateBytes;
#if DEBUG
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
#endif
        private string certificatePath;

#if DEBUG
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
#endif
        private CertificateData certificateData;
#if DEBUG
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
#endif
        private int publicKeySize;
        
        internal DigitalSignatureSaveOptions() { }
        
        /// <summary>
        /// Gets or sets the certificate to be used to sign the document.
        /// X509Certificate2 is the primary supported type. Other types depend on cryptographic service that handles the signature.
        /// </summary>
        public object Certificate
        {
            get
            {
                return this.certificate;
            }
            set
            {
                this.OnDigitalIdReset();
                this.certificateBytes = null;
                this.certificatePath = null;
                this.certificate = value;
            }
        }

        /// <summary>
        /// .pfx or .p12 certificate. The packed data with its associated private key.
        /// </summary>
        public byte[] CertificateBytes
        {
            get
            {
                return this.certificateBytes;
            }
            set
            {
                this.OnDigitalIdReset();
                this.certificate = null;
                this.certificatePath = null;
                this.certificateBytes = value;
            }
        }

        /// <summary>
        /// Gets or sets the path of the certificate.
        /// </summary>
        public string CertificatePath
        {
            get
            {
                return this.certificatePath;
            }
            set
            {
                this.OnDigitalIdReset();
                this.certificate = null;
                this.certificateBytes = null;
                this.certificatePath = value;
            }
        }
        
        /// <summary>
        /// Use this flag when user certificate is not available (when running this code in service, for example).
        /// Administrator has to grant rights of access to machine keys to whoever accesses them.
        /// This value has no effect on creating certificate from CertificateBytes.
        /// </summary>
        public bool UseMachineKeySet { get; set; }

        /// <summary>
        /// Password for the certificate.
        /// </summary>
        public string CertificatePassword { get; set; }

        public string Reason { get; set; }

        public DrawingElement SignatureLine { get; set; }

        public DrawingElement Signature { get; set; }
#if DEBUG
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
#endif
        private protected object DigitalIdSource
        {
            get
            {
                return this.certificate ?? this.certificateBytes ?? (object)this.certificatePath;
            }
        }

#if DEBUG
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
#endif
        private protected CertificateData CertificateData
        {
            get
            {
                if (this.certificateData == null)
                    this.certificateData = DocumentCryptoService.Default.GetCertificateData(this);
                return this.certificateData;
            }
        }

#if DEBUG
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
#endif
        private protected int PublicKeySize
        {
            get
            {
                if (this.publicKeySize == 0)
                    this.publicKeySize = DocumentCryptoService.Default.GetPublicKeySize(this);
                return this.publicKeySize;
            }
        }

        private protected virtual void OnDigitalIdReset()
        {
            this.certificateData = null;
            this.publicKeySize = 0;
        }
#if DEBUG
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
#endif
        object IDigitalId.Source
        {
            get
            {
                return this.DigitalIdSource;
            }
        }

#if DEBUG
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
#endif
        object IDigitalId.Password
        {
            get
            {
                return this.CertificatePassword;
            }
        }

#if DEBUG
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
#endif
        X509KeyStorageFlags IDigitalId.KeyStorageFlags
        {
            get
            {
                return this.UseMachineKeySet ? X509KeyStorageFlags.MachineKeySet : X509KeyStorageFlags.DefaultKeySet;
            }
        }

#if DEBUG
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
#endif
        bool IDigitalId.HasExternalPrivateKey
        {
            get
            {
                return false;
            }
        }

#if DEBUG
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
#endif
        bool IDigitalId.HasExternalPublicKey
        {
            get
            {
                return false;
            }
        }

#if DEBUG
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
#endif
        bool IDigitalId.GenerateDigestInfoForExternal
        {
            get
            {
                return false;
            }
        }

#if DEBUG
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
#endif
        bool IDigitalId.IsExternalPrivateKeyForDelaySign
        {
            get
            {
                return false;
            }
        }

        byte[] IDigitalId.ExternalSignHash(byte[] hash, string hashAlgorithm, object rsaSignaturePadding)
        {
            throw new NotSupportedException();
        }

        bool IDigitalId.ExternalVerifyHash(byte[] hash, byte[] signature, string hashAlgorithm, object rsaSignaturePadding)
        {
            throw new NotSupportedException();
        }
    }
}
