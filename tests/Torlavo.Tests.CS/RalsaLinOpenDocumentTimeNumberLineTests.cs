using System;
using System.Collections;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Xml;
using RalsaLin.Document;
using Xunit;

namespace Torlavo.Tests.CS
{
    /// <summary>
    /// The OpenDocument reading and writing of the document library (part 027): the hours of
    /// a time style, the text before the first level of a multi-level number, and a line drawn from right to
    /// left.
    /// </summary>
    public class RalsaLinOpenDocumentTimeNumberLineTests
    {
        private static readonly Assembly RalsaLin = typeof(Layout).Assembly;

        private static Type TypeOf(string name) => RalsaLin.GetType(name, true);

        /// <summary>Calls a static method of the OpenDocument readers and writers; out values land in args.</summary>
        private static void Call(string type, string name, params object[] args)
            => RalsaLinCssJpegMimeTests.Invoke(TypeOf("RalsaLin.Document.OpenDocument.Processing." + type)
                .GetMethods(BindingFlags.Static | BindingFlags.NonPublic | BindingFlags.Public)
                .First(m => m.Name == name && m.GetParameters().Length == args.Length), null, args);

        /// <summary>A reading context of no document, as the readers of styles need none.</summary>
        private static object ReaderContext()
            => Activator.CreateInstance(TypeOf("RalsaLin.Document.OpenDocument.OdtReaderContext"), new object[] { null, null });

        /// <summary>A reader of the library standing on the first element of the given XML.</summary>
        private static object Reader(string xml)
        {
            object reader = Activator.CreateInstance(TypeOf("RalsaLin.Document.OpenDocument.OdtXmlTextReader"), new MemoryStream(Encoding.UTF8.GetBytes(xml)));
            ((XmlReader)reader).MoveToContent();
            return reader;
        }

        private const string Namespaces =
            " xmlns:style=\"urn:oasis:names:tc:opendocument:xmlns:style:1.0\"" +
            " xmlns:number=\"urn:oasis:names:tc:opendocument:xmlns:datastyle:1.0\"" +
            " xmlns:svg=\"urn:oasis:names:tc:opendocument:xmlns:svg-compatible:1.0\"" +
            " xmlns:text=\"urn:oasis:names:tc:opendocument:xmlns:text:1.0\"" +
            " xmlns:draw=\"urn:oasis:names:tc:opendocument:xmlns:drawing:1.0\"";

        [Fact]
        public void ATimeStyleWithShortHoursIsReadOnTheTwentyFourHourClockUnlessItShowsAmPm()
        {
            object context = ReaderContext();
            const string hours = "<number:hours/><number:text>:</number:text><number:minutes number:style=\"long\"/>";
            Call("DateStyleReader", "ReadDateStyle", Reader("<number:date-style style:name=\"N1\"" + Namespaces + ">" + hours + "</number:date-style>"), context);
            Call("DateStyleReader", "ReadDateStyle", Reader("<number:date-style style:name=\"N2\"" + Namespaces + ">" + hours +
                "<number:text> </number:text><number:am-pm/></number:date-style>"), context);

            var styles = (IDictionary)context.GetType().GetProperty("NumberDateStyles").GetValue(context);
            Assert.Equal("\\@ \"H:mm\"", styles["N1"].GetType().GetProperty("Format").GetValue(styles["N1"]));
            Assert.Equal("\\@ \"h:mm AM/PM\"", styles["N2"].GetType().GetProperty("Format").GetValue(styles["N2"]));
        }

        [Fact]
        public void AMultiLevelNumberWithTextBeforeItIsWrittenWithThatTextAsItsPrefix()
        {
            var list = new ListStyle("Chapitres", ListTemplateType.NumberWithDot);
            ListLevelFormat level = list.ListLevelFormats[1];
            level.NumberFormat = "Chapitre %1.%2.";
            object context = Activator.CreateInstance(TypeOf("RalsaLin.Document.OpenDocument.OdtWriterContext"), new object[] { null });
            var text = new StringWriter();
            var xml = new XmlTextWriter(text);
            object writer = Activator.CreateInstance(TypeOf("RalsaLin.Document.OpenDocument.OdtXmlTextWriter"), xml);

            Call("ListStyleWriter", "WriteListLevelStyleNumber", writer, context, level);
            xml.Flush();

            string written = text.ToString();
            Assert.Contains("style:num-prefix=\"Chapitre \"", written);
            Assert.Contains("style:num-suffix=\".\"", written);
        }

        [Fact]
        public void ALineDrawnFromRightToLeftStartsAtItsLeftEnd()
        {
            object reader = Reader("<draw:connector text:anchor-type=\"paragraph\"" + Namespaces +
                " svg:x1=\"3in\" svg:y1=\"2in\" svg:x2=\"1in\" svg:y2=\"1in\"/>");
            var args = new[] { reader, ReaderContext(), null, null };

            Call("DrawingContentReader", "ReadGraphicAttributes", args);

            var layout = Assert.IsType<FloatingLayout>(args[2]);
            Assert.Equal(72, layout.HorizontalPosition.Value, 6);
            Assert.Equal(72, layout.VerticalPosition.Value, 6);
            Assert.Equal(144, layout.Size.Width, 6);
            Assert.Equal(72, layout.Size.Height, 6);
        }
    }
}
