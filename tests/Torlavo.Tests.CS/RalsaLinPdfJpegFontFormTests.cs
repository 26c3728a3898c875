using System;
using System.Collections;
using System.IO;
using System.Linq;
using System.Reflection;
using BitMiracle.LibJpeg.Classic;
using Xunit;

namespace Torlavo.Tests.CS
{
    /// <summary>
    /// The document library (part 027, its PDF side): a JPEG image whose decode parameters
    /// state its colour transform, a font encoding whose Differences give one glyph to two codes, a form field
    /// kept as a group over its one unnamed widget when the form data are exported, and the fields that a
    /// reset-form action lists. The library's types are internal: these cases reach them by reflection, with the
    /// helpers of RalsaLinPdfLoadRendererTests.
    /// </summary>
    public class RalsaLinPdfJpegFontFormTests
    {
        private const string Forms = "RalsaLin.Pdf.Forms.";

        private static Type TypeOf(string name) => RalsaLinPdfLoadRendererTests.TypeOf(name);

        private static object Call(object target, string method, params object[] args) => RalsaLinPdfLoadRendererTests.Call(target, method, args);

        private static object Get(object target, string property) => RalsaLinPdfLoadRendererTests.Get(target, property);

        private static void Set(object target, string property, object value) =>
            target.GetType().GetProperty(property, BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic).SetValue(target, value);

        /// <summary>An 8 x 8 JPEG of one colour, its samples stored as RGB without a transform.</summary>
        private static byte[] RgbJpeg(byte red, byte green, byte blue, bool adobeMarker)
        {
            var jpeg = new MemoryStream();
            var compressor = new jpeg_compress_struct(new jpeg_error_mgr());
            compressor.Image_width = 8;
            compressor.Image_height = 8;
            compressor.Input_components = 3;
            compressor.In_color_space = J_COLOR_SPACE.JCS_RGB;
            compressor.jpeg_set_defaults();
            compressor.jpeg_set_quality(100, true);
            compressor.jpeg_set_colorspace(J_COLOR_SPACE.JCS_RGB);
            compressor.Write_JFIF_header = false;
            compressor.Write_Adobe_marker = adobeMarker;
            // Component numbers 1, 2, 3, as many encoders write them whatever the colour space.
            for (int i = 0; i < 3; i++)
                compressor.Component_info[i].Component_id = i + 1;
            compressor.jpeg_stdio_dest(jpeg);
            compressor.jpeg_start_compress(true);
            byte[][] row = { Enumerable.Range(0, 24).Select(i => i % 3 == 0 ? red : i % 3 == 1 ? green : blue).ToArray() };
            while (compressor.Next_scanline < 8)
                compressor.jpeg_write_scanlines(row, 1);
            compressor.jpeg_finish_compress();
            return jpeg.ToArray();
        }

        /// <summary>The first pixel that the DCTDecode filter gives for the JPEG under the given ColorTransform.</summary>
        private static byte[] DecodedPixel(byte[] jpeg, bool colorTransform)
        {
            object decoder = RalsaLinCssJpegMimeTests.Create("RalsaLin.Pdf.Filters.PdfDCTDecodeFilter+Decoder", colorTransform);
            var pixels = new MemoryStream();
            Call(decoder, "Decode", new MemoryStream(jpeg), pixels);
            return pixels.ToArray().Take(3).ToArray();
        }

        private static void AssertColour(byte[] expected, byte[] actual)
        {
            for (int i = 0; i < 3; i++)
                Assert.InRange(actual[i], expected[i] - 2, expected[i] + 2);
        }

        [Fact]
        public void AJpegWithoutMarkersIsDecodedWithTheColourTransformItsParametersState()
        {
            // ColorTransform 0: the samples are RGB, where the decoder alone would take them for YCbCr.
            AssertColour(new byte[] { 200, 40, 40 }, DecodedPixel(RgbJpeg(200, 40, 40, false), false));
        }

        [Fact]
        public void AJpegWithAnAdobeMarkerIsDecodedWithTheTransformOfItsMarker()
        {
            // The Adobe marker says RGB without transform; it overrides a ColorTransform of 1.
            AssertColour(new byte[] { 200, 40, 40 }, DecodedPixel(RgbJpeg(200, 40, 40, true), true));
        }

        [Fact]
        public void AJpegWithAnAdobeMarkerKeepsItsColoursOnceLoadedAsAPdfImage()
        {
            object image = RalsaLinCssJpegMimeTests.Invoke(TypeOf("RalsaLin.Pdf.Content.PdfImage").GetMethod("Load", new[] { typeof(Stream) }),
                null, new MemoryStream(RgbJpeg(200, 40, 40, true)));
            var pixels = new MemoryStream();
            using (var data = (Stream)Call(Get(Get(image, "Dictionary"), "ParentStream"), "Open", Enum.ToObject(TypeOf("RalsaLin.Pdf.Objects.PdfStreamDataMode"), 0)))
                data.CopyTo(pixels);

            AssertColour(new byte[] { 200, 40, 40 }, pixels.ToArray().Take(3).ToArray());
        }

        [Fact]
        public void AFontEncodingWhoseDifferencesGiveOneGlyphToTwoCodesEncodesText()
        {
            object differences = Call(TypeOf("RalsaLin.Pdf.Objects.PdfArray"), "Create", 0);
            MethodInfo add = differences.GetType().GetMethod("Add", new[] { TypeOf("RalsaLin.Pdf.Objects.PdfBasicObject") });
            foreach (object item in new object[] { 32, "space", 65, "A", "B", 160, "space" })
                add.Invoke(differences, new[] { item is int number ? Call(TypeOf("RalsaLin.Pdf.Objects.PdfInteger"), "Create", number) : RalsaLinPdfTextFontTests.Name((string)item) });
            object encoding = Call(TypeOf("RalsaLin.Pdf.Content.Text.PdfSimpleFontEncoding"), "FromNameOrDictionary",
                RalsaLinPdfTextFontTests.Dictionary("Differences", differences));

            var bytes = new byte[3];
            Call(encoding, "GetBytes", "A B", bytes, 0);

            Assert.Equal(new byte[] { 65, 32, 66 }, bytes);
        }

        [Fact]
        public void AFieldKeptAsAGroupOverItsOneUnnamedWidgetIsExportedWithItsValue()
        {
            object group = Call(TypeOf(Forms + "PdfFieldGroup"), "Create");
            Set(group, "PartialName", "Nom");
            object widget = Call(TypeOf(Forms + "PdfTextField"), "Create", Call(TypeOf("RalsaLin.Pdf.PdfRectangle"), "Create", 0.0, 0.0, 100.0, 20.0));
            Call(Get(group, "FieldObjects"), "Add", widget);
            Set(widget, "Text", "Dupont");

            var args = new object[] { group, null };
            bool skipped = (bool)RalsaLinCssJpegMimeTests.Invoke(TypeOf(Forms + "PdfFormDataExporter").GetMethods(BindingFlags.Static | BindingFlags.NonPublic)
                .First(m => m.Name == "IsNotExportableTerminalField" && m.GetParameters().Length == 2), null, args);

            // Exported as the field "Nom" with the value of its widget, not as a group of a nameless kid.
            Assert.False(skipped);
            Assert.True(ReferenceEquals(widget, args[1]));
        }

        [Fact]
        public void AResetActionListingAFieldGroupGivesTheGroupNameAndLeavesTheGroupInPlace()
        {
            object action = Call(TypeOf(Forms + "PdfResetFormAction"), "Create");
            object fields = Get(action, "SelectedFields");
            Set(fields, "All", false);
            object dictionary = Call(TypeOf("RalsaLin.Pdf.Objects.PdfDictionary"), "Create", 0, 0);
            object array = Get(fields, "Array");
            array.GetType().GetMethod("Add", new[] { TypeOf("RalsaLin.Pdf.Objects.PdfBasicObject") }).Invoke(array, new[] { dictionary });
            // The form has already read the dictionary as the group "Adresse".
            object group = dictionary.GetType().GetMethod("GetOrCreateAttachedObject", BindingFlags.Instance | BindingFlags.NonPublic)
                .MakeGenericMethod(TypeOf(Forms + "PdfFieldGroup")).Invoke(dictionary, null);
            Set(group, "PartialName", "Adresse");

            Assert.Equal("Adresse", ((IList)fields)[0]);
            Assert.Equal(0, ((IList)fields).IndexOf("Adresse"));
            Assert.True(ReferenceEquals(group, Get(dictionary, "AttachedObject")));
        }

        [Fact]
        public void AFieldNameAddedToAResetActionIsAtTheIndexThatAddGives()
        {
            object fields = Get(Call(TypeOf(Forms + "PdfResetFormAction"), "Create"), "SelectedFields");
            var list = (IList)fields;

            Assert.Equal(0, list.Add("Nom"));
            int index = list.Add("Prenom");

            Assert.Equal("Prenom", list[index]);
        }
    }
}
