using System;
using System.Collections;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using Xunit;

namespace Torlavo.Tests.CS
{
    /// <summary>
    /// The document library (part 027, the copy that is built of 017's files): a CSS
    /// pseudo selector with nested parentheses, the colour profile of a JPEG, a JPEG cut inside its Adobe tag,
    /// and a signed message read from a stream and written again.
    /// </summary>
    public class RalsaLinCssJpegMimeTests
    {
        private static readonly Assembly RalsaLin = typeof(RalsaLin.Document.Layout).Assembly;

        private static Type TypeOf(string name) => RalsaLin.GetType(name, true);

        internal static object Create(string type, params object[] args)
        {
            try
            {
                return Activator.CreateInstance(TypeOf(type), BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic, null, args, null);
            }
            catch (TargetInvocationException e)
            {
                throw e.InnerException;
            }
        }

        internal static object Invoke(MethodInfo method, object target, params object[] args)
        {
            try
            {
                return method.Invoke(target, args);
            }
            catch (TargetInvocationException e)
            {
                throw e.InnerException;
            }
        }

        [Fact]
        public void APseudoSelectorWithNestedParenthesesEndsAtItsClosingParenthesis()
        {
            object reader = Create("RalsaLin.Html.Internal.StringCharReader", "li:not(:nth-child(2)).rouge { color: red }");
            object cssReader = Create("RalsaLin.Html.Internal.CssFormatReader", reader);

            var rules = (IList)Invoke(cssReader.GetType().GetMethod("ReadRules"), cssReader);

            object rule = Assert.Single(rules);
            Assert.Equal("li:not(:nth-child(2)).rouge", rule.GetType().GetProperty("Selector").GetValue(rule).ToString());
        }

        [Fact]
        public void TheColourProfileOfAJpegHoldsOnlyTheProfileBytes()
        {
            byte[] profile = { 0x00, 0x00, 0x02, 0x0C, 0x6C, 0x63, 0x6D, 0x73 };
            var jpeg = new MemoryStream();
            jpeg.Write(new byte[] { 0xFF, 0xD8, 0xFF, 0xE2 }, 0, 4);
            int length = 2 + "ICC_PROFILE".Length + 1 + 2 + profile.Length;
            jpeg.WriteByte((byte)(length >> 8));
            jpeg.WriteByte((byte)length);
            jpeg.Write(Encoding.ASCII.GetBytes("ICC_PROFILE\0"), 0, 12);
            jpeg.WriteByte(1); // chunk number
            jpeg.WriteByte(1); // chunk count
            jpeg.Write(profile, 0, profile.Length);
            jpeg.Write(new byte[] { 0xFF, 0xD9 }, 0, 2);
            jpeg.Position = 0;

            object decoder = Create("RalsaLin.Drawing.Imaging.JpegBitmapDecoder", jpeg);
            var read = (byte[])decoder.GetType().GetField("colorProfile", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(decoder);

            Assert.Equal(profile, read);
        }

        [Fact]
        public void AJpegThatEndsInsideTheAdobeTagHasNoColourTransform()
        {
            var jpeg = new MemoryStream(new byte[] { 0xFF, 0xD8, 0xFF, 0xEE, 0x00, 0x0E, (byte)'A', (byte)'d', (byte)'o' });

            object decoder = Create("RalsaLin.Drawing.Imaging.JpegBitmapDecoder", jpeg);
            object transform = decoder.GetType().GetField("adobeColorTransform", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(decoder);

            Assert.Null(transform);
        }

        [Fact]
        public void ASignedMessageReadFromAStreamIsWrittenAgain()
        {
            string message =
                "Content-Type: multipart/signed; protocol=\"application/pkcs7-signature\"; micalg=sha-256; boundary=\"b1\"\r\n" +
                "MIME-Version: 1.0\r\n" +
                "\r\n" +
                "--b1\r\n" +
                "Content-Type: text/plain\r\n" +
                "\r\n" +
                "Rapport amiante\r\n" +
                "--b1\r\n" +
                "Content-Type: application/pkcs7-signature\r\n" +
                "\r\n" +
                "AAAA\r\n" +
                "--b1--\r\n";
            Type serializer = TypeOf("RalsaLin.Mime.Serialization.EntitySerializer");
            MethodInfo deserialize = serializer.GetMethod("DeserializeEntity", new[] { typeof(Stream) });
            MethodInfo serialize = serializer.GetMethods(BindingFlags.Static | BindingFlags.Public).Single(m => m.Name == "Serialize");

            object entity = Invoke(deserialize, null, new MemoryStream(Encoding.ASCII.GetBytes(message)));
            var output = new MemoryStream();
            Invoke(serialize, null, entity, output, null, false, true);

            Assert.Contains("Rapport amiante", Encoding.ASCII.GetString(output.ToArray()));
        }
    }
}
