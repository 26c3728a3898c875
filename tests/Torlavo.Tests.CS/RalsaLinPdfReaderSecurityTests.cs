using System;
using System.Collections;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Threading.Tasks;
using Xunit;

namespace Torlavo.Tests.CS
{
    /// <summary>
    /// The PDF part of the document library (part 027): a cross-reference table read
    /// strictly, a name that ends with '#' at the end of the data, a digital ID made of a PKCS#12 file and its
    /// password, a certificate of a document security store not yet read from its stream, a stream opened
    /// again before its first reader is closed, and a document timestamp whose file was changed after it was stamped.
    /// A document cannot be built without a key (see RalsaLinLicenceCheckTests), so these cases reach the PDF
    /// types by reflection.
    /// </summary>
    public class RalsaLinPdfReaderSecurityTests
    {
        /// <summary>A self-signed RSA certificate with its private key, the password being "torlavo".</summary>
        private static readonly byte[] DigitalId = Convert.FromBase64String("MIIGEQIBAzCCBdcGCSqGSIb3DQEHAaCCBcgEggXEMIIFwDCCAr8GCSqGSIb3DQEHBqCCArAwggKsAgEAMIICpQYJKoZIhvcNAQcBMBwGCiqGSIb3DQEMAQMwDgQI6m6FDinaAIACAggAgIICeDTO2K/o52boLnaNOW1gPM5M/hEgMzyR8wWVBA5XVNhlMtNWlv+5UDgrrpaiWp95W4XuGK3aukAAychq2Y9JfYKihc0KF/AdNoQPLora5oHqstn29zs5qSjr8g8QpCBdR8rYmdli0FOxyR2iB1VKgSAHCV98sSUqNLcj/OXPIIN7t+FRpNIisvGkzst8vM3GyxjR0thgDEHWWOZ/ANEynXTICVmbFj87FsMLZhUE4STAJNwwRKZp2wuDJujDh56aaLZFZIK/VVn+FryvTL9Wi0TXZlHw08eO95R7ROZ5glmSca6hj7Wyd6YOa4ai+C9rFqR0NbTsBFe44ErEMUfT9QxDYDDR6UFR6uF6vwcEGw1VWVefWYGXrUdRcp2W/u3LNcRJBGriPcZddSmyObanWJFoTIa+3khrIhHlW51cf4WH8zT2sBb5TGLccB4lMle3Wf0RuqgxuW/wIh7wL5pnu4R6kva5ub99TE8tbGnKovkDpV0HM5eOGE94vQIdUFGfCiH3GVfytmPosHxPHEhFNLpl5JFLvblz392lR2pyBAOCvbI6JWiEg6ynGWa432rH3oFC7LVJDlMJR86673mTrCH8fNxCdAAfH1v3bWlX/HvTrPFoWeoj2G4VCZfi7Rk+rVNt13slt/SUaS5BrTn9SP0E1OBIdqaF5hh2ktQKjVjrbVN28BEdJyKDBlrjEY6OlD/8+v6fsJv1ZRFwqfyxs1nhWJXWIFLVj81aMjVeLYSMixRBtw7aBKgkAhQF4OECTT4oghFjX96FqfvVlPkEHUPxwKqScq91oW1UxhK3cEvg2g9j/wqudmvVk3Bdr38h1aS0jRWkXJJiMIIC+QYJKoZIhvcNAQcBoIIC6gSCAuYwggLiMIIC3gYLKoZIhvcNAQwKAQKgggKmMIICojAcBgoqhkiG9w0BDAEDMA4ECJtQUHvqe6irAgIIAASCAoBTSBeuPkLFhKXdbTX7rS8OammdcM+krUUja6RemlKfZywD8bLLTVz5wVgbukQGj1/vUQKtQOG5KMTbSk2O958knRoN/NtpwHd1Iv81J3T1BuRI+WEc96VmRvrGiqIPaEqgZDEqweI1kDgmaiO0pkuOYGztfNMSLpnDQrIcjIeZn7bM8KwlM8BSMtcCvReE1SjpcWb+WGyhl9bwKvSe5nLlcEkw2AXpumq9mhKPP7occUET3LtkJefM0WxFKSrwB6wthQXv16kMNK0XdGXUz8ZDvUXrfckw7aM/PNbAIippncIDpqHUvPI+cFeVZnU5OfC8AKtnEREt2/tatkmm4mrQDPhMLqntZfqcHr/bGoN/QBEEIo96dr35IC/drHRJlxqeE/qqD681Mr29e1rsa/iCTEmEeiPqY7Xfp2mu0dYUBqNVXz6mbqE3d7MZL9WSrs8wviPlvhBiEUJwPQF5x0N1Jnp1v8yIC+crgDcp68xB+Ky0uwCbIAplqDXBm6T6xsXaxux8L3OiifH+bz1/tWSlYw/w8dGMTjSMc0jxH5UAVnZbZKDhWmDGokw4LdLP03mVo+xdA9SLY49iQ36fdAjsJ2thbnTYA/QiCvvXuYGZ37Cd16zMxV8Wq9WaESszxJRRwt2s6XUotBOE+qKw1kMn9jMabMGMmdnkGKTuRXvD7VUGwD5hgP1Uj5dI/wwiIguVlbAncQtEwAYbVg2+RMaWGsx/SrtX71sEIFUESnYIUJUj4m9mZn9DrlcaMX2u6wjjvoOTkdP8NfMklFDI6VnRyq0iXxr9vmaf4+Gtp9Xq8PFdVHRcSSalbknOWELImkCO59w7zzqyk44lCTO7YwSgMSUwIwYJKoZIhvcNAQkVMRYEFJuClwiDXqbOC33CmGaMS90LROENMDEwITAJBgUrDgMCGgUABBSVu42a78ZeCPvWZtqqkEq1DRdeJwQIn4cVVrq/jgQCAggA");

        /// <summary>
        /// An RFC 3161 timestamp token (SHA-256 message imprint, ECDSA P-256 stamping certificate included) over
        /// the ByteRange of the file that <see cref="TimestampedPdf"/> builds.
        /// </summary>
        private const string TimestampToken = "MIIDewYJKoZIhvcNAQcCoIIDbDCCA2gCAQMxDzANBglghkgBZQMEAgEFADBoBgsqhkiG9w0BCRABBKBZBFcwVQIBAQYEKgMEATAxMA0GCWCGSAFlAwQCAQUABCBIUz+GaXvzbF1NqgAjDvMMxvAzHwNgWqtLseIdxuUpxQIBBRgPMjAyNjEyMTcwNzE4MzlaMAMCAQGgggGZMIIBlTCCATugAwIBAgIUfUb6DrFqIFRBm/YLORXy1X1KIlswCgYIKoZIzj0EAwIwHTEbMBkGA1UEAwwSSG9yb2RhdGFnZSBUb3JsYXZvMCAXDTI2MTIxNzA3MTQzMFoYDzIxMjYxMTIzMDcxNDMwWjAdMRswGQYDVQQDDBJIb3JvZGF0YWdlIFRvcmxhdm8wWTATBgcqhkjOPQIBBggqhkjOPQMBBwNCAATd5NsxISsMwGELjDceRwc4qz1b+/uOZdPPkyUwtQtkST4bxqXIgmiML4NHXVKtvDq0ws4hbs/DAcC14Hhg175vo1cwVTAMBgNVHRMBAf8EAjAAMA4GA1UdDwEB/wQEAwIHgDAWBgNVHSUBAf8EDDAKBggrBgEFBQcDCDAdBgNVHQ4EFgQUZHFAcUjgCNPM77c0JolBFKpQTpQwCgYIKoZIzj0EAwIDSAAwRQIhAP176t6sYOyClQ+t0gYz/CnODjy8cx+4mV28ax/OjcQuAiBCFFZ1gIbytcPJ5ONbVU91YJRH/yprO1wwo7Z7SPOkkDGCAUkwggFFAgEBMDUwHTEbMBkGA1UEAwwSSG9yb2RhdGFnZSBUb3JsYXZvAhR9RvoOsWogVEGb9gs5FfLVfUoiWzANBglghkgBZQMEAgEFAKCBpDAaBgkqhkiG9w0BCQMxDQYLKoZIhvcNAQkQAQQwHAYJKoZIhvcNAQkFMQ8XDTI2MTIxNzA3MTgzOVowLwYJKoZIhvcNAQkEMSIEIIdp84yszmWg6QKena4yT/mdmKzsfVxbnodXBwJDpBniMDcGCyqGSIb3DQEJEAIvMSgwJjAkMCIEIA7JF5CE5KIFJNZg9zm/6RlAXKx3pX4xlemzgw3qMJVHMAoGCCqGSM49BAMCBEcwRQIhAL49AVWcs/8e49WTQ6Z5Lnw5CHlLorzYdYfbKOQ7mIe0AiAOFCOk/TYfpGTSGLGdJfZK60cnfBAg/Rs05rZG1kOKQw==";

        private static Type TypeOf(string name) => RalsaLinPdfLoadRendererTests.TypeOf(name);

        /// <summary>A file reader over the bytes, strict as a saved file is read, or lenient as a loaded one.</summary>
        private static object Reader(string data, bool strict)
        {
            object options = Activator.CreateInstance(TypeOf(strict ? "RalsaLin.Pdf.PdfSaveOptions" : "RalsaLin.Pdf.PdfLoadOptions"), true);
            object settings = RalsaLinPdfLoadRendererTests.Call(options, "CreateReaderSettings");
            return TypeOf("RalsaLin.Pdf.Objects.IO.Serialization.PdfFileReader").GetConstructors(BindingFlags.Instance | BindingFlags.NonPublic)
                .Single().Invoke(new[] { new MemoryStream(Encoding.ASCII.GetBytes(data)), settings });
        }

        /// <summary>The data of a PDF stream opened to read or write (decoded).</summary>
        private static Stream Open(object stream, string mode)
        {
            Type modes = TypeOf("RalsaLin.Pdf.Objects.PdfStreamDataMode");
            return (Stream)RalsaLinCssJpegMimeTests.Invoke(stream.GetType().GetMethod("Open", new[] { modes }), stream, Enum.Parse(modes, mode));
        }

        /// <summary>A PDF in French whose one signature field holds a document timestamp (/ETSI.RFC3161) made of <see cref="TimestampToken"/>.</summary>
        private static string TimestampedPdf()
        {
            string contents = BitConverter.ToString(Convert.FromBase64String(TimestampToken)).Replace("-", "").PadRight(6000, '0');
            string Build(long length1, long offset2, long length2)
            {
                string[] objects =
                {
                    "<< /Type /Catalog /Pages 2 0 R /Lang (fr-FR) /AcroForm << /Fields [3 0 R] /SigFlags 3 >> >>",
                    "<< /Type /Pages /Kids [] /Count 0 >>",
                    "<< /Type /Annot /Subtype /Widget /Rect [0 0 0 0] /FT /Sig /T (Horodatage) /V 4 0 R >>",
                    $"<< /Type /DocTimeStamp /Filter /Adobe.PPKLite /SubFilter /ETSI.RFC3161 /ByteRange [0 {length1,10} {offset2,10} {length2,10}] /Contents <{contents}> >>",
                };
                var pdf = new StringBuilder("%PDF-1.7\n");
                var offsets = new StringBuilder();
                for (int i = 0; i < objects.Length; i++)
                {
                    offsets.Append($"{pdf.Length:D10} 00000 n\r\n");
                    pdf.Append($"{i + 1} 0 obj\n{objects[i]}\nendobj\n");
                }
                return pdf.Append($"xref\n0 5\n0000000000 65535 f\r\n{offsets}trailer\n<< /Size 5 /Root 1 0 R >>\nstartxref\n{pdf.Length}\n%%EOF\n").ToString();
            }
            string unranged = Build(0, 0, 0);
            int gap = unranged.IndexOf('<', unranged.IndexOf("/Contents"));
            return Build(gap, gap + contents.Length + 2, unranged.Length - gap - contents.Length - 2);
        }

        /// <summary>The entry of a PDF dictionary, its indirect reference followed.</summary>
        private static object Entry(object dictionary, string key) =>
            RalsaLinPdfLoadRendererTests.Get(dictionary.GetType().GetProperty("Item", new[] { typeof(string) }).GetValue(dictionary, new object[] { key }), "Direct");

        /// <summary>
        /// Loads the PDF and checks the signature of its first field, taken from the file's trailer, with the
        /// validator that PdfSignature.Validate uses.
        /// </summary>
        private static bool TimestampIsValid(string pdf)
        {
            object document = TypeOf("RalsaLin.Pdf.PdfDocument").GetMethod("Load", new[] { typeof(Stream) }).Invoke(null, new object[] { new MemoryStream(Encoding.ASCII.GetBytes(pdf)) });
            object section = RalsaLinPdfLoadRendererTests.Get(RalsaLinPdfLoadRendererTests.Get(document, "FileObjects"), "FileSection");
            object trailer = TypeOf("RalsaLin.Pdf.Objects.IO.IPdfFileTrailer").GetProperty("Source")
                .GetValue(TypeOf("RalsaLin.Pdf.Objects.IO.PdfFileSection").GetProperty("Trailer").GetValue(section));
            object field = RalsaLinPdfLoadRendererTests.Get(((IEnumerable)Entry(Entry(Entry(trailer, "Root"), "AcroForm"), "Fields")).Cast<object>().First(), "Direct");
            object signature = RalsaLinPdfLoadRendererTests.Create("RalsaLin.Pdf.Forms.PdfSignature", Entry(field, "V"));
            object validator = RalsaLinPdfLoadRendererTests.Create("RalsaLin.Pdf.Forms.PdfSignatureValidator");
            return (bool)RalsaLinPdfLoadRendererTests.Get(RalsaLinPdfLoadRendererTests.Call(validator, "Validate", signature, document), "IsValid");
        }

        [Fact]
        public void ADocumentTimestampIsInvalidOnceTheFileItCoversIsChanged()
        {
            string pdf = TimestampedPdf();

            Assert.True(TimestampIsValid(pdf));
            Assert.False(TimestampIsValid(pdf.Replace("/Lang (fr-FR)", "/Lang (en-GB)")));
        }

        [Fact]
        public void ACrossReferenceTableReadStrictlyKeepsItsSubsections()
        {
            object reader = Reader("xref\n0 2\n0000000000 65535 f\r\n0000000017 00000 n\r\n5 1\n0000000120 00000 n\r\ntrailer\n<< /Size 6 >>", true);

            var subsections = ((IEnumerable)RalsaLinPdfLoadRendererTests.Call(reader, "ReadCrossReferenceTableSection")).Cast<object>().ToArray();

            Assert.Equal(new[] { 0, 5 }, subsections.Select(s => (int)RalsaLinPdfLoadRendererTests.Get(s, "FirstObjectNumber")));
            Assert.Equal(new[] { 2, 1 }, subsections.Select(s => (int)RalsaLinPdfLoadRendererTests.Get(s, "Count")));
        }

        [Fact]
        public void ANameEndingWithAHashSignAtTheEndOfTheDataIsReadOnce()
        {
            object reader = Reader("/Mesure#", false);

            var read = Task.Run(() => RalsaLinPdfLoadRendererTests.Call(reader, "ReadObject", false));

            Assert.True(read.Wait(TimeSpan.FromSeconds(20)), "the name is still being read");
            Assert.Equal("Mesure#", read.Result.ToString().TrimStart('/'));
        }

        [Fact]
        public void ADigitalIdMadeOfAPkcs12FileSignsWithItsPrivateKey()
        {
            object id = RalsaLinPdfLoadRendererTests.Create("RalsaLin.Pdf.Security.PdfDigitalId", DigitalId, "torlavo");
            object service = TypeOf("RalsaLin.Pdf.Security.PdfCryptoService").GetField("Default").GetValue(null);
            byte[] data = Encoding.UTF8.GetBytes("Rapport de diagnostic");

            var signature = (byte[])RalsaLinPdfLoadRendererTests.Call(service, "Sign", data, id, "SHA256", null);

            using (var certificate = new X509Certificate2(DigitalId, "torlavo"))
                Assert.True(certificate.GetRSAPublicKey().VerifyData(data, signature, HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1));
        }

        [Fact]
        public void ACertificateOfASecurityStoreNotYetReadIsFoundAndRemoved()
        {
            byte[] der;
            using (var certificate = new X509Certificate2(DigitalId, "torlavo"))
                der = certificate.RawData;
            object document = Activator.CreateInstance(TypeOf("RalsaLin.Pdf.PdfDocument"));
            object certificateStream = RalsaLinPdfLoadRendererTests.Call(TypeOf("RalsaLin.Pdf.Objects.PdfStream"), "Create");
            using (var data = Open(certificateStream, "Write"))
                data.Write(der, 0, der.Length);
            object certs = RalsaLinPdfLoadRendererTests.Call(TypeOf("RalsaLin.Pdf.Objects.PdfArray"), "Create", 0);
            certs.GetType().GetMethod("Add", new[] { TypeOf("RalsaLin.Pdf.Objects.PdfBasicObject") }).Invoke(certs, new[] { certificateStream });
            object catalog = RalsaLinPdfLoadRendererTests.Get(document, "CatalogDictionary");
            catalog.GetType().GetMethod("Add", new[] { TypeOf("RalsaLin.Pdf.Objects.PdfName"), TypeOf("RalsaLin.Pdf.Objects.PdfBasicObject") })
                .Invoke(catalog, new[] { RalsaLinPdfTextFontTests.Name("DSS"), RalsaLinPdfTextFontTests.Dictionary("Certs", certs) });
            var certificates = (IList)RalsaLinPdfLoadRendererTests.Get(RalsaLinPdfLoadRendererTests.Get(document, "SecurityStore"), "Certificates");
            object sameCertificate = RalsaLinPdfLoadRendererTests.Create("RalsaLin.Pdf.Security.PdfCertificate", der);

            Assert.True(certificates.Contains(sameCertificate));
            certificates.Remove(sameCertificate);
            Assert.Empty(certificates);
        }

        [Fact]
        public void AStreamBeingReadCannotBeRewrittenBeforeTheReadingIsDone()
        {
            object stream = RalsaLinPdfLoadRendererTests.Call(TypeOf("RalsaLin.Pdf.Objects.PdfStream"), "Create");
            using (var writing = Open(stream, "Write"))
                writing.Write(Encoding.ASCII.GetBytes("BT ET"), 0, 5);

            using (var reading = Open(stream, "Read"))
            {
                Assert.Throws<InvalidOperationException>(() => Open(stream, "Write"));
                Assert.Equal("BT ET", new StreamReader(reading).ReadToEnd());
            }
        }
    }
}
