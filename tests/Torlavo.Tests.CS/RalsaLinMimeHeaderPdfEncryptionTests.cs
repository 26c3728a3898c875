using System;
using System.IO;
using System.Reflection;
using System.Text;
using Xunit;

namespace Torlavo.Tests.CS
{
    /// <summary>
    /// The document library (part 027): the charset a
    /// caller gives for an encoded MIME header, and the owner entry of an AES-256 PDF encryption that has a
    /// document-open password only.
    /// </summary>
    public class RalsaLinMimeHeaderPdfEncryptionTests
    {
        private static readonly Assembly RalsaLin = typeof(RalsaLin.Document.Layout).Assembly;

        private const BindingFlags AnyStatic = BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic;
        private const BindingFlags AnyInstance = BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic;

        private static Type TypeOf(string name) => RalsaLin.GetType(name, true);

        private static void Set(object target, string property, object value) => target.GetType().GetProperty(property, AnyInstance).SetValue(target, value);

        [Fact]
        public void AnEncodedHeaderKeepsTheCharsetTheCallerGives()
        {
            var output = new MemoryStream();
            object[] args = { "Café", output, Encoding.GetEncoding("iso-8859-1"), false, 0, 78 };

            RalsaLinCssJpegMimeTests.Invoke(RalsaLinWordXmlImageColourTests.Method(TypeOf("RalsaLin.Mime.Serialization.HeaderSerializer"), "Encode", 6), null, args);

            Assert.Equal("=?iso-8859-1?B?Q2Fm6Q==?=", Encoding.ASCII.GetString(output.ToArray()));
        }

        [Fact]
        public void AnAes256PdfWithADocumentOpenPasswordOnlyDoesNotOpenWithAnEmptyPassword()
        {
            Type encryptionType = TypeOf("RalsaLin.Pdf.Security.PdfPasswordEncryption");
            object encryption = Activator.CreateInstance(encryptionType, true);
            Set(encryption, "EncryptionLevel", TypeOf("RalsaLin.Pdf.Security.PdfEncryptionLevel").GetField("AES_256", AnyStatic).GetValue(null));
            Set(encryption, "DocumentOpenPassword", "diag");

            Type stringForm = TypeOf("RalsaLin.Pdf.Objects.PdfStringForm");
            MethodInfo createString = TypeOf("RalsaLin.Pdf.Objects.PdfString").GetMethod("Create", AnyStatic, null, new[] { stringForm, typeof(byte[]) }, null);
            object documentId = RalsaLinCssJpegMimeTests.Invoke(createString, null, Enum.Parse(stringForm, "Hexadecimal"), new byte[16]);
            RalsaLinCssJpegMimeTests.Invoke(encryptionType.GetMethod("CreateSecurityHandler", AnyInstance), encryption, documentId, null);

            MethodInfo setPassword = encryptionType.GetMethod("SetPassword", AnyInstance);
            Assert.Equal("Invalid", RalsaLinCssJpegMimeTests.Invoke(setPassword, encryption, "", documentId).ToString());
            Assert.Equal("Correct", RalsaLinCssJpegMimeTests.Invoke(setPassword, encryption, "diag", documentId).ToString());
        }
    }
}
