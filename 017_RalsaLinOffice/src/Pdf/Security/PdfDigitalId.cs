using RalsaLin.Office;
using RalsaLin.Office.Cryptography;
using RalsaLin.Office.Pdf.Objects;
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;

namespace RalsaLin.Office.Pdf.Security
{
    /// <summary>
    /// Cвязывает сертификат и закрытый ключ, используемый для подписи электронных документов в формате PDF.
    /// </summary>
    internal class PdfDigitalId : IDigitalId
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        object source;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly object password;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly X509KeyStorageFlags keyStorageFlags;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly bool hasPrivateKey;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        PdfCertificate certificate;
        /// <summary>
        /// Сертификат.
        /// </summary>
        public PdfCertificate Certificate
        {
            get { return certificate; }
            [param: DisallowNull]
            set
            {
                // The certificate may be set only once; a derived class that starts without one
                // assigns it here or through SetCertificate.
                if (certificate != null)
                    throw new InvalidOperationException("The PdfDigitalId.Certificate property is already set.");

                SetCertificate(value);
            }
        }

        protected void SetCertificate(PdfCertificate value)
        {
            if (value == null)
                throw new ArgumentNullException(nameof(value));

            certificate = value;
            // Source follows the certificate so IDigitalId consumers see the certificate's own
            // source.
            source = value.Source;
        }

        protected PdfDigitalId(PdfCertificate certificate = null)
        {
            if (certificate != null)
            {
                this.certificate = certificate;
                source = certificate.Source;
            }
        }

        /// <summary>
        /// Инициализирует новый экземпляр класса <see cref="PdfDigitalId"/> c данными из заданного PKCS #12-файла (*.pfx или *.p12), который содержит закрытый ключ, защищенный паролем.
        /// </summary>
        /// <param name="fileName">Абсолютный или относительный путь к PKCS #12-файлу.</param>
        /// <param name="password">Пароль, требуемый для доступа к данным сертификата.</param>
        /// <exception cref="ArgumentNullException">
        /// <paramref name="fileName"/> является ссылкой <b>null</b>.
        /// </exception>
        /// <exception cref="InvalidOperationException">Цифровой ID не содержит закрытого ключа.</exception>
        public PdfDigitalId(string fileName, string password) : this((object)fileName, password, nameof(fileName)) { }

        /// <summary>
        /// Инициализирует новый экземпляр класса <see cref="PdfDigitalId"/> c данными из заданного PKCS #12-изображения (*.pfx или *.p12), которое содержит закрытый ключ, защищенный паролем.
        /// </summary>
        /// <param name="rawData">Массив байтов, содержащий сведения о сертификате из PKCS #12-файла.</param>
        /// <param name="password">Пароль, требуемый для доступа к данным сертификата.</param>
        /// <exception cref="ArgumentNullException"><paramref name="rawData"/> является ссылкой <b>null</b>.</exception>
        /// <exception cref="InvalidOperationException">Цифровой ID не содержит закрытого ключа.</exception>
        internal PdfDigitalId(byte[] rawData, string password) : this((object)rawData, password, nameof(rawData)) { }

        /// <summary>
        /// Инициализирует новый экземпляр класса <see cref="PdfDigitalId"/> .NET реализацией сертификата с закрытым ключом
        /// (<see cref="X509Certificate2"/>) или параметрами контейнера ключей (<see cref="CspParameters"/>).
        /// </summary>
        /// <param name="source">Объект .NET Framework, представляющий сертификат.</param>
        /// <exception cref="ArgumentException">
        /// <paramref name="source"/> не является объектом <see cref="X509Certificate2"/> или <see cref="CspParameters"/>.
        /// </exception>
        /// <exception cref="ArgumentNullException"><paramref name="source"/> является ссылкой <b>null</b>.</exception>
        public PdfDigitalId(object source) : this(VerifySource(source), null, nameof(source)) { }

        /// <summary>
        /// Loading happens eagerly so that a missing private key or a wrong password fails in the
        /// constructor. Only this path sets hasPrivateKey; instances made through the protected
        /// constructor report an external private key.
        /// </summary>
        PdfDigitalId(object source, object password, string sourceParamName, X509KeyStorageFlags keyStorageFlags = default)
        {
            this.source = source ?? throw new ArgumentNullException(sourceParamName);
            this.password = password;
            this.keyStorageFlags = keyStorageFlags;

            var idData = PdfCryptoService.Default.GetDigitalIdData(this);

            if (!idData.HasPrivateKey)
                throw new InvalidOperationException("Digital ID doesn't have a private key.");

            hasPrivateKey = true;
            certificate = new PdfCertificate(idData.CertificateData);
        }

        /// <summary>
        /// Проверяет, что источник является объектом <see cref="X509Certificate2"/> или <see cref="CspParameters"/>.
        /// </summary>
        static object VerifySource(object source)
        {
            if (!(source is X509Certificate2) && !(source is CspParameters))
                throw new ArgumentException(
                    "The digital ID source must be an instance of a System.Security.Cryptography.X509Certificates.X509Certificate2 or System.Security.Cryptography.CspParameters type.",
                    nameof(source));

            return source;
        }

        /// <summary>
        /// Overridable so that derived signers can ask for DigestInfo-wrapped input.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected virtual bool GenerateDigestInfoForExternal => false;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal virtual string KeyType => certificate?.Data.PublicKeyType.Value;

        /// <summary>
        /// Gets a value that indicates whether this digital ID can be for delayed signing.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal virtual bool IsDelaySign => false;

        /// <summary>
        /// Вычисляет подпись указанного значения хеша с помощью указанных hash-algorithm и padding.
        /// </summary>
        /// <param name="hash">Значение хэша заданных данных для подписи.</param>
        /// <param name="hashAlgorithm">Имя алгоритма хеширования.</param>
        /// <param name="rsaSignaturePadding">Метод заполнения при подписании значения хеша в случае с RSA-ключами.
        /// Игнорируется в случае с DSA-ключами.</param>
        /// <returns>Подпись входящего хэша.</returns>
        private protected virtual byte[] SignHash(byte[] hash, string hashAlgorithm, object rsaSignaturePadding)
        {
            // A null or unknown algorithm name becomes the enum's default value rather than
            // throwing; the derived overload must handle that.
            return SignHash(hash, PdfEnum.GetEnum<PdfHashAlgorithm>(hashAlgorithm != null ? PdfName.Create(hashAlgorithm) : PdfName.Empty).GetValueOrDefault(), GetRSASignaturePadding(rsaSignaturePadding));
        }

        /// <summary>
        /// Вычисляет подпись указанного значения хеша с помощью указанных hash-algorithm и padding.
        /// </summary>
        /// <param name="hash">Значение хэша заданных данных для подписи.</param>
        /// <param name="hashAlgorithm">Алгоритм, который был использован для создания значения хеша данных.</param>
        /// <param name="rsaSignaturePadding">Метод заполнения при подписании значения хеша в случае с RSA-ключами.
        /// Игнорируется в случае с DSA-ключами.</param>
        /// <returns>Подпись входящего хэша.</returns>
        protected virtual byte[] SignHash(byte[] hash, PdfHashAlgorithm hashAlgorithm, PdfRSASignaturePadding rsaSignaturePadding)
        {
            throw new NotImplementedException(Messages.DerivedClassMustOverride(typeof(PdfDigitalId), "'SignHash' method"));
        }

        PdfRSASignaturePadding GetRSASignaturePadding(object rsaSignaturePadding)
        {
            switch (rsaSignaturePadding)
            {
                // An enum value passes straight through; strings and other objects are matched by
                // their text.
                case PdfRSASignaturePadding enumerationValue: return enumerationValue;
            }

            switch (rsaSignaturePadding?.ToString())
            {
                case "Pkcs1": return PdfRSASignaturePadding.Pkcs1;
                case "Pss": return PdfRSASignaturePadding.Pss;
                // With no padding given, PKCS #1 is the default only for an RSA key OID; for other
                // key types null is returned, since padding does not apply to them.
                case null: if (KeyType == "1.2.840.113549.1.1.1") return PdfRSASignaturePadding.Pkcs1; break;
                // Any other text is rejected instead of falling back, so a typo never selects a
                // padding without the caller knowing.
                default: throw new NotSupportedException(string.Format((IFormatProvider)null, "Not supported RSA signature padding '{0}'.", rsaSignaturePadding));
            }

            return null;
        }

        /// <inheritdoc/>
        public override string ToString() => certificate?.Subject ?? base.ToString();

        // IDigitalId implementation.

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        object IDigitalId.Source => source;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        object IDigitalId.Password => password;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        X509KeyStorageFlags IDigitalId.KeyStorageFlags => keyStorageFlags;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IDigitalId.HasExternalPrivateKey => !hasPrivateKey;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IDigitalId.HasExternalPublicKey => false;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IDigitalId.GenerateDigestInfoForExternal => GenerateDigestInfoForExternal;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IDigitalId.IsExternalPrivateKeyForDelaySign => IsDelaySign;

        byte[] IDigitalId.ExternalSignHash(byte[] hash, string hashAlgorithm, object rsaSignaturePadding)
        {
            return SignHash(hash, hashAlgorithm, rsaSignaturePadding);
        }

        bool IDigitalId.ExternalVerifyHash(byte[] hash, byte[] signature, string hashAlgorithm, object rsaSignaturePadding)
        {
            throw new NotImplementedException();
        }
    }
}
