namespace RalsaLin.OpenXml.Encryption
{
    using System.Security;

    /// <summary>
    /// The exception that is thrown when decrypting a document. 
    /// </summary>
    internal class OpenXmlEncryptException : SecurityException
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="OpenXmlEncryptException"/> class.
        /// </summary>
        /// <param name="message">The message that describes the error.</param>
        public OpenXmlEncryptException(string message)
            : base(message)
        {
        }
    }

    /// <summary>
    /// The exception that is thrown when providing no password to a file encrypted with <see cref="OpenXmlCryptoProvider"/>.
    /// </summary>
    internal class EncryptedOpenXmlPackageException : OpenXmlEncryptException
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="EncryptedOpenXmlPackageException"/> class.
        /// </summary>
        public EncryptedOpenXmlPackageException() : base("Can not open encrypted file without password")
        {
        }
    }

    /// <summary>
    /// The exception that is thrown when providing a password to a non-encrypted file when using
    /// <see cref="OpenXmlCryptoProvider"/>.
    /// </summary>
    internal class NotEncryptedOpenXmlPackageException : OpenXmlEncryptException
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="NotEncryptedOpenXmlPackageException"/> class.
        /// </summary>
        public NotEncryptedOpenXmlPackageException() : base("Can not open non-encrypted file with password")
        {
        }
    }

    /// <summary>
    /// The exception that is thrown when providing an invalid password to a encrypted file when using 
    /// <see cref="OpenXmlCryptoProvider"/>.
    /// </summary>
    internal class InvalidOpenXmlEncryptionPasswordException : OpenXmlEncryptException
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="InvalidOpenXmlEncryptionPasswordException"/> class.
        /// </summary>
        public InvalidOpenXmlEncryptionPasswordException() : base("Invalid Password")
        {
        }
    }
}
