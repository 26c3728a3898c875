using System;
using System.Linq;
using System.Reflection;
using RalsaLin.Document;
using Xunit;

namespace Torlavo.Tests.CS
{
    /// <summary>
    /// The document library (part 027): the columns and colours of a Word 2003 XML file,
    /// the ink of pixels converted to CMYK, a colour given by its components handed to GDI+, and the
    /// brightness of a picture. A document cannot be built without a key (see RalsaLinLicenceCheckTests), so
    /// these cases go through what stands without one.
    /// </summary>
    public class RalsaLinWordXmlImageColourTests
    {
        private static readonly Assembly RalsaLin = typeof(RalsaLin.Document.Layout).Assembly;

        private static Type TypeOf(string name) => RalsaLin.GetType(name, true);

        internal static MethodInfo Method(Type type, string name, int parameters) =>
            type.GetMethods(BindingFlags.Static | BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic)
                .First(m => m.Name == name && m.GetParameters().Length == parameters);

        private static object Field(string type, string name) =>
            TypeOf(type).GetField(name, BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic).GetValue(null);

        [Fact]
        public void WordXmlColumnsGivenByTheirCountAndAColourAfterAHashSignAreRead()
        {
            const string w = "http://schemas.microsoft.com/office/word/2003/wordml";
            object cols = RalsaLinPdfLoadRendererTests.Create("RalsaLin.OpenXml.Xml.XElement",
                System.Xml.Linq.XElement.Parse("<w:cols xmlns:w='" + w + "' w:num='2' w:space='720'/>"), null);
            var pageSetup = new PageSetup();

            RalsaLinCssJpegMimeTests.Invoke(Method(TypeOf("RalsaLin.Document.WordML.WordMLReaderHelper"), "ReadPageColumns", 2), null, cols, pageSetup);

            Assert.Equal(2, pageSetup.TextColumns.Count);
            Assert.Equal(36, pageSetup.TextColumns.SpaceAfter, 3);

            object colour = RalsaLinCssJpegMimeTests.Invoke(Method(TypeOf("RalsaLin.Document.WordML.WordMLConvert"), "ToColor", 2), null, "#FF8000", false);
            Assert.Equal(new Color(255, 128, 0), colour);
        }

        [Fact]
        public void PixelsConvertedToCmykHoldTheInkOfTheirColourAndComeBackUnchanged()
        {
            Type formats = TypeOf("RalsaLin.Drawing.Imaging.BitmapPixelFormat");
            MethodInfo get = Method(TypeOf("RalsaLin.Drawing.Imaging.BitmapPixelFormatConverter"), "Get", 2);
            object bgra32 = Enum.Parse(formats, "Bgra32"), cmyk32 = Enum.Parse(formats, "Cmyk32");
            byte[] bgra = { 255, 255, 255, 255, /* red */ 0, 0, 255, 255 };
            var pixels = (byte[])bgra.Clone();

            object toCmyk = get.Invoke(null, new[] { bgra32, cmyk32 });
            RalsaLinCssJpegMimeTests.Invoke(Method(toCmyk.GetType(), "Convert", 4), toCmyk, pixels, 0, 2, 1);

            // White takes no ink; red is full magenta and yellow.
            Assert.Equal(new byte[] { 0, 0, 0, 0, 0, 255, 255, 0 }, pixels);

            object toBgra = get.Invoke(null, new[] { cmyk32, bgra32 });
            RalsaLinCssJpegMimeTests.Invoke(Method(toBgra.GetType(), "Convert", 4), toBgra, pixels, 0, 2, 1);
            Assert.Equal(bgra, pixels);
        }

        [Fact]
        public void AColourGivenByItsComponentsIsHandedToGdiPlusWithItsOpacityAndChannels()
        {
            Type colorType = TypeOf("RalsaLin.Drawing.Color");
            object green = Activator.CreateInstance(colorType, Field("RalsaLin.Drawing.ColorSpace", "Rgb"), 1d, new double[] { 0, 1, 0 });
            MethodInfo toGdi = colorType.GetMethods().First(m => m.Name == "op_Implicit" && m.ReturnType == typeof(System.Drawing.Color));

            var gdi = (System.Drawing.Color)toGdi.Invoke(null, new[] { green });

            Assert.Equal(System.Drawing.Color.FromArgb(255, 0, 255, 0).ToArgb(), gdi.ToArgb());
        }

        [Fact]
        public void ABrighterPictureIsLightenedByTheBrightnessOnce()
        {
            var png = new System.IO.MemoryStream();
            using (var bitmap = new System.Drawing.Bitmap(1, 1))
            {
                bitmap.SetPixel(0, 0, System.Drawing.Color.FromArgb(100, 100, 100));
                bitmap.Save(png, System.Drawing.Imaging.ImageFormat.Png);
            }
            object processor = Field("RalsaLin.Drawing.Imaging.BitmapProcessor", "Default");

            // Brightness 0.5 adds a quarter of the range (63.75) to each channel.
            var adjusted = (System.IO.Stream)RalsaLinCssJpegMimeTests.Invoke(Method(processor.GetType(), "Adjust", 10), processor,
                png, 0d, 0d, 0d, 0d, 0.5, 0d, 1d, null, null);

            using (var bitmap = new System.Drawing.Bitmap(adjusted))
                Assert.Equal(System.Drawing.Color.FromArgb(164, 164, 164).ToArgb(), bitmap.GetPixel(0, 0).ToArgb());
        }
    }
}
