/*
 * Defines the exceptions used by the encryption code, all deriving from SecurityException through
 * OpenXmlEncryptException, which takes a message. Each subclass fixes its own message in a
 * parameterless constructor, and the invalid-password one is thrown when the verifier does not
 * match.
 */
using System.Security;

namespace RalsaLin.Office.OpenXml.Encryption
{
    class OpenXmlEncryptException : SecurityException
    {
        public OpenXmlEncryptException(string message)
            : base(message)
        { }
    }

    class EncryptedOpenXmlPackageException : OpenXmlEncryptException
    {
        public EncryptedOpenXmlPackageException()
            : base("Can not open encrypted file without password")
        { }
    }

    class NotEncryptedOpenXmlPackageException : OpenXmlEncryptException
    {
        public NotEncryptedOpenXmlPackageException()
            : base("Can not open non-encrypted file with password")
        { }
    }

    class InvalidOpenXmlEncryptionPasswordException : OpenXmlEncryptException
    {
        public InvalidOpenXmlEncryptionPasswordException()
           : base("Invalid Password")
        { }
    }

}
