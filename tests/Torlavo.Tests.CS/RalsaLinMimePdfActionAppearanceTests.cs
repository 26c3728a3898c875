using System;
using System.Collections;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Threading;
using Xunit;

namespace Torlavo.Tests.CS
{
    /// <summary>
    /// The document library (part 027): a Keywords header of two keywords, an SVG file's
    /// media type, a subject of spaces written out, a content read to the last byte of its input, a go-to
    /// action without a destination, and the normal appearance of an annotation's current state removed.
    /// </summary>
    public class RalsaLinMimePdfActionAppearanceTests
    {
        private static readonly Assembly RalsaLin = typeof(RalsaLin.Document.Layout).Assembly;

        private const BindingFlags Any = BindingFlags.Instance | BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic;

        private static Type TypeOf(string name) => RalsaLin.GetType(name, true);

        private static object Get(object target, string property) =>
            target.GetType().GetProperty(property, Any).GetValue(target);

        [Fact]
        public void AKeywordsHeaderOfTwoKeywordsGivesTwoKeywords()
        {
            object header = RalsaLinCssJpegMimeTests.Create("RalsaLin.Mime.Header", "Keywords", "amiante, plomb");
            object keywords = null;
            // Without the comma read, the list grows without end: the reading is given ten seconds.
            var reading = new Thread(() => { try { keywords = Get(Get(header, "Structure"), "Items"); } catch (Exception) { } }) { IsBackground = true };
            reading.Start();

            Assert.True(reading.Join(TimeSpan.FromSeconds(10)), "The Keywords header is still being read.");
            Assert.Equal(new[] { "amiante", "plomb" }, ((IEnumerable)keywords).Cast<string>());
        }

        [Fact]
        public void AnSvgFileIsOfTheSvgMediaType()
        {
            object mediaType = RalsaLinCssJpegMimeTests.Invoke(RalsaLinWordXmlImageColourTests.Method(TypeOf("RalsaLin.Mime.MediaTypes"), "GetMediaType", 1), null, "plan-niveau-1.svg");

            Assert.Equal("image/svg+xml", mediaType.ToString());
        }

        [Fact]
        public void ASubjectOfSpacesIsWritten()
        {
            object header = RalsaLinCssJpegMimeTests.Create("RalsaLin.Mime.Header", "Subject", "   ");
            var output = new MemoryStream();

            RalsaLinCssJpegMimeTests.Invoke(TypeOf("RalsaLin.Mime.Serialization.HeaderSerializer").GetMethod("Serialize"), null, header, output);

            Assert.StartsWith("Subject:", Encoding.ASCII.GetString(output.ToArray()));
        }

        [Fact]
        public void AContentOfAGivenLengthEndingWithItsInputIsDecoded()
        {
            object encoding = RalsaLinCssJpegMimeTests.Invoke(TypeOf("RalsaLin.Mime.Serialization.TransferEncoding").GetMethod("GetEncoding", new[] { typeof(string) }), null, "7bit");
            object input = RalsaLinCssJpegMimeTests.Create("RalsaLin.Mime.Serialization.ListReader", (System.Collections.Generic.IList<byte>)Encoding.ASCII.GetBytes("Rapport"));
            var output = new MemoryStream();

            RalsaLinCssJpegMimeTests.Invoke(RalsaLinWordXmlImageColourTests.Method(encoding.GetType(), "Decode", 3)
                .DeclaringType.GetMethod("Decode", new[] { input.GetType().BaseType, typeof(Stream), typeof(int) }), encoding, input, output, 7);

            Assert.Equal("Rapport", Encoding.ASCII.GetString(output.ToArray()));
        }

        [Fact]
        public void AGoToActionWithoutADestinationHasNone()
        {
            object action = RalsaLinCssJpegMimeTests.Invoke(TypeOf("RalsaLin.Pdf.Actions.PdfGoToPageViewAction").GetMethod("Create", Any), null);

            Assert.Null(Get(action, "Destination"));
            Assert.Null(Get(action, "DestinationName"));
        }

        [Fact]
        public void TheNormalAppearanceOfTheCurrentStateIsRemoved()
        {
            object document = Activator.CreateInstance(TypeOf("RalsaLin.Pdf.PdfDocument"));
            object dictionary = RalsaLinPdfTextFontTests.Dictionary("Type", RalsaLinPdfTextFontTests.Name("Annot"), "Subtype", RalsaLinPdfTextFontTests.Name("Link"));
            object link = dictionary.GetType().GetMethod("GetOrCreateAttachedObject", Any).MakeGenericMethod(TypeOf("RalsaLin.Pdf.Annotations.PdfLinkAnnotation")).Invoke(dictionary, null);
            Type appearanceType = TypeOf("RalsaLin.Pdf.Annotations.PdfAppearance");
            object appearance = TypeOf("RalsaLin.Pdf.Annotations.PdfAnnotation").GetProperty("Appearance").GetValue(link);
            appearanceType.GetProperty("State").SetValue(appearance, Activator.CreateInstance(TypeOf("RalsaLin.Pdf.Annotations.PdfAppearanceState"), "On"));
            Type form = TypeOf("RalsaLin.Pdf.Content.PdfForm");
            object checkedForm = Activator.CreateInstance(form, document, Activator.CreateInstance(TypeOf("RalsaLin.Pdf.Content.PdfSize"), 20d, 20d));
            MethodInfo set = appearanceType.GetMethod("Set", new[] { form });
            MethodInfo get = appearanceType.GetMethod("Get", Type.EmptyTypes);
            RalsaLinCssJpegMimeTests.Invoke(set, appearance, checkedForm);
            Assert.NotNull(RalsaLinCssJpegMimeTests.Invoke(get, appearance));

            RalsaLinCssJpegMimeTests.Invoke(set, appearance, new object[] { null });

            Assert.Null(RalsaLinCssJpegMimeTests.Invoke(get, appearance));
        }
    }
}
