using System;
using System.Reflection;
using Xunit;

namespace Torlavo.Tests.CS
{
    /// <summary>
    /// The document library (part 027). No key is set, so the tests stop at the licence check
    /// that every document passes through: the check of ComponentInfo, built on the library's
    /// LicenseValidator, refuses a document built without a key and refuses a key whose signature is not
    /// the maker's.
    /// </summary>
    public class RalsaLinLicenceCheckTests
    {
        private static readonly Type ValidatorType = Type.GetType("RalsaLin.Licensing.LicenseValidator, RalsaLin027", true);

        private static object NewValidator() => Activator.CreateInstance(ValidatorType, true);

        /// <summary>Calls ValidateLicense as ComponentInfo.ValidateLicense does for the document product ("DN").</summary>
        private static bool Validate(object validator)
        {
            MethodInfo validate = ValidatorType.GetMethod("ValidateLicense", BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic);
            object[] args = { "DN", "2023Apr05", (Action<bool>)(_ => { }), 0, 0, 0 };
            try
            {
                return (bool)validate.Invoke(validator, args);
            }
            catch (TargetInvocationException e)
            {
                throw e.InnerException;
            }
        }

        [Fact]
        public void WithoutAKeyADocumentIsRefusedAtTheLicenceCheck()
        {
            Exception refusal = Assert.ThrowsAny<Exception>(() => new RalsaLin.Document.DocumentModel());
            Assert.Equal("LicenseException", refusal.GetType().Name);
            Assert.Contains("License not set", refusal.Message);
        }

        [Fact]
        public void AKeyNotSignedByTheMakerIsRefused()
        {
            object validator = NewValidator();
            string forged = "DN-2023Apr05-abcde" + Convert.ToBase64String(new byte[64]) + "A";
            ValidatorType.GetMethod("SetLicense").Invoke(validator, new object[] { forged });

            Exception refusal = Assert.ThrowsAny<Exception>(() => Validate(validator));
            Assert.Equal("LicenseException", refusal.GetType().Name);
            Assert.Contains("not valid", refusal.Message);
        }
    }
}
