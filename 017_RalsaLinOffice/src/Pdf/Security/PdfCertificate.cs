using RalsaLin.Office.Cryptography;
using RalsaLin.Office.Cryptography.X509;
using System;
using System.Diagnostics;
using System.Security.Cryptography.X509Certificates;
using System.Text;

namespace RalsaLin.Office.Pdf.Security
{
    sealed internal class PdfCertificate : IEquatable<PdfCertificate>, IDigitalId
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly string pemPrefix = "-----BEGIN CERTIFICATE-----";
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly string pemSuffix = "-----END CERTIFICATE-----";

        /// <summary>
        /// Создает экземпляр класса <see cref="PdfCertificate"/> из файла или данных PEM.
        /// </summary>
        /// <param name="pem">Имя файла сертификата (*.pem) или данные PEM (Privacy Enhanced Mail).</param>
        /// <seealso cref="https://wikipedia.org/wiki/Privacy-enhanced_Electronic_Mail"/>
        public static PdfCertificate FromPem(string pem)
        {
            // A PEM string with exactly these markers at both ends is decoded here as base64 of
            // the text in between. Leading or trailing whitespace or a trailing newline makes the
            // check fail and sends the text to the X509Certificate2 path below.
            if (pem.StartsWith(pemPrefix, StringComparison.Ordinal) && pem.EndsWith(pemSuffix, StringComparison.Ordinal))
                return new PdfCertificate(Convert.FromBase64String(pem.Substring(
                    pemPrefix.Length, pem.Length - (pemPrefix.Length + pemSuffix.Length))));

            // The name of an existing file is read by X509Certificate2 from that file; any other
            // string is passed to it as ASCII bytes. Only the DER form
            // of the certificate is kept; the temporary object is disposed, so no key or handle
            // outlives this call.
            using (var certificate = System.IO.File.Exists(pem)
                ? new X509Certificate2(pem)
                : new X509Certificate2(Encoding.ASCII.GetBytes(pem)))
                return new PdfCertificate(certificate.Export(X509ContentType.Cert));
        }

        /// <summary>
        /// Создает новый сертификат, выпущенный поставщиком сертификата, и возвращает .NET Framework реализацию этого сертификата.
        /// </summary>
        /// <param name="subjectName">Определенное имя (distinguished name) субъекта (владельца) сертификата.</param>
        /// <param name="subjectPublicKey">Открытый ключ RSA или DSA для сертификата.</param>
        /// <param name="issuer">Имя издателя (issuer) сертификата, который подпишет этот сертификат.</param>
        /// <param name="notBefore">Дата/время начала, в которую сертификат является действительным.</param>
        /// <param name="notAfter">Дата/время окончания, в которую сертификат является действительным.</param>
        /// <param name="serialNumber">Серийный номер сертификата.</param>
        /// <param name="extensions">Расширения, которые требуется использовать для сертификата.</param>
        /// <param name="hashAlgorithm">Имя алгоритма хеширования, который будет использован при создании подписи сертификата
        /// (указывается константой типа <see cref="PdfHashAlgorithm"/>).</param>
        /// <param name="rsaSignaturePadding">метод заполнения RSA при подписании файла. Игнорируется в случае с DSA-ключами.</param>
        /// <returns>Сертификат, выпущенный поставщиком сертификата.</returns>
        /// <exception cref="ArgumentNullException">
        /// <paramref name="subjectName"/> равен <b>null</b> или
        /// <paramref name="subjectPublicKey"/> равен <b>null</b> или
        /// <paramref name="issuer"/> равен <b>null</b>.
        /// </exception>
        internal static PdfCertificate Create(
            string subjectName, PublicKey subjectPublicKey, PdfDigitalId issuer, DateTimeOffset notBefore, DateTimeOffset notAfter,
            byte[] serialNumber = null, X509ExtensionCollection extensions = null, PdfHashAlgorithm hashAlgorithm = PdfHashAlgorithm.SHA256, PdfRSASignaturePadding rsaSignaturePadding = default)
        {
            // The argument checks run before the crypto service is called, so a null argument is
            // reported by name rather than failing deep inside certificate generation.
            if (subjectName == null)
                throw new ArgumentNullException(nameof(subjectName));

            if (subjectPublicKey == null)
                throw new ArgumentNullException(nameof(subjectPublicKey));

            if (issuer == null)
                throw new ArgumentNullException(nameof(issuer));

            // The hash algorithm is passed as its enum name, for example "SHA256"; renaming a
            // PdfHashAlgorithm member changes the string the service receives.
            return new PdfCertificate(PdfCryptoService.Default.CreateCertificate(
                subjectName, subjectPublicKey, issuer, notBefore, notAfter, serialNumber, extensions, hashAlgorithm.ToString(), rsaSignaturePadding));
        }

        /// <summary>
        /// Инициализирует новый экземпляр класса <see cref="PdfCertificate"/> данными из указанного файла.
        /// </summary>
        /// <param name="fileName">Имя файла сертификата.</param>
        /// <seealso cref="GetRawData"/>
        public PdfCertificate(string fileName) : this((object)fileName, nameof(fileName)) { }

        /// <summary>
        /// Инициализирует новый экземпляр класса <see cref="PdfCertificate"/> данными из указанного массива байтов.
        /// </summary>
        /// <param name="rawData">Данные сертификата.</param>
        internal PdfCertificate(byte[] rawData) : this((object)rawData, nameof(rawData)) { }

        /// <summary>
        /// Создает экземпляр класса <see cref="PdfCertificate"/> из .NET Framework реализации сертификата.
        /// </summary>
        /// <param name="source">Объект .NET Framework, представляющий сертификат.</param>
        /// <exception cref="ArgumentException"><paramref name="source"/> не является объектом
        /// <see cref="X509Certificate2"/>.</exception>
        /// <exception cref="ArgumentNullException"><paramref name="source"/> является ссылкой <b>null</b>.</exception>
        public PdfCertificate(object source) : this(VerifySource(source), nameof(source)) { }

        /// <summary>
        /// All public and internal constructors except the CertificateData one end here; the source
        /// is stored as given (file name, byte array or X509Certificate2) and parsed only on first
        /// access to Data.
        /// </summary>
        private PdfCertificate(object source, string sourceParamName)
        {
            Source = source ?? throw new ArgumentNullException(sourceParamName);
        }

        /// <summary>
        /// The parsed data is already known, so it is cached at once and the raw bytes become the
        /// source; Data never has to call the crypto service for this instance.
        /// </summary>
        internal PdfCertificate(CertificateData certificateData)
        {
            data = certificateData;
            Source = certificateData.RawData;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal object Source { get; }

        /// <summary>
        /// Only X509Certificate2 is accepted from the public object constructor; byte arrays and
        /// file names must use their typed constructors so that the null check reports the right
        /// parameter name.
        /// </summary>
        static object VerifySource(object source)
        {
            if (!(source is X509Certificate2))
                throw new ArgumentException("The certificate source must be an instance of a System.Security.Cryptography.X509Certificates.X509Certificate2 type.", nameof(source));

            return source;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        CertificateData data;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal CertificateData Data
        {
            get
            {
                // Lazy parse; an invalid file or byte array therefore throws on first use of Data,
                // not in the constructor. The cache is not synchronized, so concurrent first calls
                // may parse twice.
                if (data == null)
                    data = PdfCryptoService.Default.GetCertificateData(this);

                return data;
            }
        }

        /// <summary>
        /// Получает отличительное имя субъекта из сертификата.
        /// </summary>
        public string Subject => Data.Subject.Name;

        /// <summary>
        /// Получает общее имя (CN – Common Name) субъекта из сертификата.
        /// </summary>
        public string SubjectCommonName => Data.Subject.GetAttributeValue("CN");

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        int publicKeySize;

        /// <summary>
        /// The size of the public key in bits.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int PublicKeySize
        {
            get
            {
                // Zero marks "not yet computed"; a service result of 0 would be recomputed on
                // every access.
                if (publicKeySize == 0)
                    publicKeySize = PdfCryptoService.Default.GetPublicKeySize(this);

                return publicKeySize;
            }
        }

        // Сертификат может содержать комбинацию внешних параметров как расширения данных:
        // - CRL (Certificate Revocation List) - точки распространения списков отзыва сертификатов;
        // - AIA (Authority Information Access) - адреса сертификата издателя и OCSP-серверов.

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string[] CrlDistributionPoints => Data.GetCrlDistributionPoints(PdfCryptoService.Default).Locations;

        /// <summary>
        /// Each of these properties reparses the extension on every call; cache the result if it is
        /// read in a loop.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string[] IssuerLocations => Data.GetAuthorityInfoAccess(PdfCryptoService.Default).IssuerLocations;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string[] OcspResponderLocations => Data.GetAuthorityInfoAccess(PdfCryptoService.Default).OcspResponderLocations;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal string AdobeTimestampLocation => Data.GetAdobeTimestamp(PdfCryptoService.Default).Location;

        /// <summary>
        /// Возвращает копию данных сертификата.
        /// </summary>
        /// <returns>Массив байтов, представляющий данные сертификата.</returns>
        public byte[] GetRawData() => (byte[])Data.RawData.Clone();

        /// <inheritdoc/>
        public bool Equals(PdfCertificate other)
        {
            // Equality and the hash code both come from the parsed data, so comparing two
            // certificates forces both to be parsed.
            if (other == null)
                return false;

            return Data.Equals(other.Data);
        }

        /// <inheritdoc/>
        public override bool Equals(object obj) => Equals(obj as PdfCertificate);

        /// <inheritdoc/>
        public override int GetHashCode() => Data.GetHashCode();

        /// <inheritdoc/>
        public override string ToString() => Data.ToString();

        /// <summary>
        /// Создает значение ESS signing-certificate-v2 (id-aa-signingCertificateV2) для этого сертификата.
        /// </summary>
        /// <param name="hashAlgorithm">Алгоритм, который будет использоваться для вычисления значения хеша сертификата.</param>
        /// <param name="includeIssuerAndSerial">Добавить поля издателя и серийного номера.</param>
        /// <returns>Закодированное значение для данных этого сертификата.</returns>
        internal byte[] GenerateEssSigningCertificateV2(PdfHashAlgorithm hashAlgorithm, bool includeIssuerAndSerial)
        {
            return PdfCryptoService.Default.GenerateEssSigningCertificateV2(Data, hashAlgorithm.ToString(), includeIssuerAndSerial);
        }

        // IDigitalId implementation.

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        object IDigitalId.Source => Source;

        /// <summary>
        /// A bare certificate has no password and never signs: the signing members below throw, and
        /// it reports no external key.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        object IDigitalId.Password => null;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        X509KeyStorageFlags IDigitalId.KeyStorageFlags => X509KeyStorageFlags.DefaultKeySet;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IDigitalId.HasExternalPrivateKey => false;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IDigitalId.HasExternalPublicKey => false;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IDigitalId.GenerateDigestInfoForExternal => false;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool IDigitalId.IsExternalPrivateKeyForDelaySign => false;

        byte[] IDigitalId.ExternalSignHash(byte[] hash, string hashAlgorithm, object rsaSignaturePadding)
        {
            throw new NotImplementedException();
        }

        bool IDigitalId.ExternalVerifyHash(byte[] hash, byte[] signature, string hashAlgorithm, object rsaSignaturePadding)
        {
            throw new NotImplementedException();
        }
    }
}
