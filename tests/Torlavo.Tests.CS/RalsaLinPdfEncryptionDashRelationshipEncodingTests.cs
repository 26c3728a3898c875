using System;
using System.Reflection;
using Xunit;

namespace Torlavo.Tests.CS
{
    /// <summary>
    /// The document library's PDF parts (part 027, the copy that is built): the revision
    /// written for 40-bit RC4 encryption with a withheld permission, the scaling of a dash style made of an
    /// offset alone, the lookup of a package relationship by its id, and the encoding of an empty string.
    /// </summary>
    public class RalsaLinPdfEncryptionDashRelationshipEncodingTests
    {
        private static readonly Assembly RalsaLin = typeof(RalsaLin.Document.Layout).Assembly;

        private const BindingFlags AnyStatic = BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic;
        private const BindingFlags AnyInstance = BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic;

        private static Type TypeOf(string name) => RalsaLin.GetType(name, true);

        private static object Get(object target, string property) => target.GetType().GetProperty(property, AnyInstance).GetValue(target);

        private static void Set(object target, string property, object value) => target.GetType().GetProperty(property, AnyInstance).SetValue(target, value);

        [Fact]
        public void FortyBitRC4EncryptionThatWithholdsAPermissionIsNotWrittenAsRevision2()
        {
            Type encryptionType = TypeOf("RalsaLin.Pdf.Security.PdfPasswordEncryption");
            object encryption = Activator.CreateInstance(encryptionType, true);
            Set(encryption, "EncryptionLevel", TypeOf("RalsaLin.Pdf.Security.PdfEncryptionLevel").GetField("RC4_40", AnyStatic).GetValue(null));
            Set(encryption, "DocumentOpenPassword", "diag");
            Type permissions = TypeOf("RalsaLin.Pdf.Security.PdfUserAccessPermissions");
            Set(encryption, "Permissions", Enum.Parse(permissions, "Print"));

            Type stringForm = TypeOf("RalsaLin.Pdf.Objects.PdfStringForm");
            MethodInfo createString = TypeOf("RalsaLin.Pdf.Objects.PdfString").GetMethod("Create", AnyStatic, null, new[] { stringForm, typeof(byte[]) }, null);
            object documentId = RalsaLinCssJpegMimeTests.Invoke(createString, null, Enum.Parse(stringForm, "Hexadecimal"), new byte[16]);
            Type version = TypeOf("RalsaLin.Pdf.PdfVersion");
            object pdf14 = Enum.Parse(version, "PDF_1_4");
            RalsaLinCssJpegMimeTests.Invoke(encryptionType.GetMethod("CreateSecurityHandler", AnyInstance), encryption, documentId, pdf14);

            // Revision 2 cannot state the withheld permissions, so a reader would grant them.
            Assert.Equal(3.0, (double)Get(encryption, "R"));
        }

        [Fact]
        public void ScalingADashStyleMadeOfAnOffsetAloneScalesTheOffset()
        {
            Type dashStyle = TypeOf("RalsaLin.Drawing.DashStyle");
            object solid = TypeOf("RalsaLin.Drawing.DashStyles").GetField("Solid", AnyStatic).GetValue(null);
            object offsetOnly = RalsaLinCssJpegMimeTests.Invoke(dashStyle.GetMethod("SetOffset", AnyInstance), solid, 1.5);

            object scaled = RalsaLinCssJpegMimeTests.Invoke(dashStyle.GetMethod("op_Multiply", AnyStatic, null, new[] { dashStyle, typeof(double) }, null), null, offsetOnly, 2.0);

            Assert.Equal(3.0, (double)Get(scaled, "Offset"));
            Assert.Equal(0, (int)Get(scaled, "DashesCount"));
        }

        [Fact]
        public void ARelationshipIsFoundByItsId()
        {
            Type collectionType = TypeOf("RalsaLin.OpenXml.IO.Packaging.RelationshipCollection");
            object relationships = Activator.CreateInstance(collectionType, true);
            MethodInfo getOrAdd = collectionType.GetMethod("GetOrAdd", AnyInstance);
            RalsaLinCssJpegMimeTests.Invoke(getOrAdd, relationships, "http://schemas.openxmlformats.org/officeDocument/2006/relationships/image", "media/image1.png", false);
            var id = (string)RalsaLinCssJpegMimeTests.Invoke(getOrAdd, relationships, "http://schemas.openxmlformats.org/officeDocument/2006/relationships/hyperlink", "https://www.ademe.fr", true);

            PropertyInfo indexer = collectionType.GetProperty("Item", AnyInstance | BindingFlags.DeclaredOnly);
            object found = indexer.GetValue(relationships, new object[] { id });

            Assert.NotNull(found);
            Assert.Equal("https://www.ademe.fr", Get(found, "Target"));
        }

        [Fact]
        public void AnEmptyStringIsEncodedToAnEmptyArray()
        {
            object pdfDoc = TypeOf("RalsaLin.Pdf.Text.PdfEncoding").GetProperty("PDFDoc", AnyStatic).GetValue(null);
            MethodInfo getBytes = TypeOf("RalsaLin.Pdf.Text.PdfEncodingExtensions").GetMethod("GetBytes", AnyStatic, null, new[] { TypeOf("RalsaLin.Pdf.Text.IPdfEncoding"), typeof(string) }, null);

            var bytes = (byte[])RalsaLinCssJpegMimeTests.Invoke(getBytes, null, pdfDoc, string.Empty);

            Assert.Empty(bytes);
        }
    }
}
