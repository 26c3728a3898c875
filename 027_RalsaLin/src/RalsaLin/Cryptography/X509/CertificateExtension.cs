using System.Diagnostics;
using System.Security.Cryptography;

namespace RalsaLin.Cryptography.X509
{
    /// <summary>
    /// Encapsulates a X509 certificate extension.
    /// </summary>
    internal readonly struct CertificateExtension
    {
        #region Properties

        /// <summary>
        /// Gets the OID of this <see cref="CertificateExtension"/>.
        /// </summary>
        public Oid Oid => oidValue == null ? null : CertificateExtensionOids.All.FromValue(oidValue) ?? new Oid(oidValue, oidValue);

        /// <summary>
        /// Gets whether this <see cref="CertificateExtension"/> is critical.
        /// </summary>
        public bool Critical { get; }

        /// <summary>
        /// Gets the encoded value of this <see cref="CertificateExtension"/>.
        /// </summary>
        public byte[] RawData { get; }

        #endregion

        #region Constructors

        internal CertificateExtension(string oidValue, bool critical, byte[] rawData)
        {
            this.oidValue = oidValue;
            Critical = critical;
            RawData = rawData;
        }

        #endregion

        #region Fields

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly string oidValue;

        #endregion
    }
}
