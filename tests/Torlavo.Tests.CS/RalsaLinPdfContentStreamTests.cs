using System;
using System.Collections;
using System.Linq;
using System.Reflection;
using Xunit;

namespace Torlavo.Tests.CS
{
    /// <summary>
    /// The PDF content of the document library (part 027): a content stream whose operands
    /// hold true, false or null, a marked-content end that opens a saved graphics state, the associated files
    /// of a marked-content sequence, a graphics state whose soft mask is null, content read with an initial
    /// format and read again, and a sound annotation without a sound that is cloned. The PDF layer is internal,
    /// so these cases reach it by reflection.
    /// </summary>
    public class RalsaLinPdfContentStreamTests
    {
        private static readonly Assembly RalsaLin = typeof(RalsaLin.Document.Layout).Assembly;

        private static Type TypeOf(string name) => RalsaLin.GetType(name, true);

        private static object Get(object target, string property) =>
            RalsaLinCssJpegMimeTests.Invoke(target.GetType().GetProperties(BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic)
                .First(p => p.Name == property).GetGetMethod(true), target);

        private static object Call(object target, string method, params object[] args) =>
            RalsaLinCssJpegMimeTests.Invoke(RalsaLinWordXmlImageColourTests.Method(target as Type ?? target.GetType(), method, args.Length), target is Type ? null : target, args);

        private static Type Helper => TypeOf("RalsaLin.Pdf.Content.PdfContentProviderHelper");

        /// <summary>A new form of a new document whose content stream is the given operators.</summary>
        private static object Form(string operators, object resources = null)
        {
            object document = RalsaLinCssJpegMimeTests.Create("RalsaLin.Pdf.PdfDocument");
            object form = RalsaLinCssJpegMimeTests.Create("RalsaLin.Pdf.Content.PdfForm", document, RalsaLinCssJpegMimeTests.Create("RalsaLin.Pdf.Content.PdfSize", 100d, 100d));
            Call(Helper, "SetContentStreamAsString", form, operators, 256);
            object dictionary = Get(form, "Dictionary");
            dictionary.GetType().GetMethod("Add", new[] { TypeOf("RalsaLin.Pdf.Objects.PdfName"), TypeOf("RalsaLin.Pdf.Objects.PdfBasicObject") })
                .Invoke(dictionary, new[] { RalsaLinPdfTextFontTests.Name("Resources"), resources ?? RalsaLinPdfTextFontTests.Dictionary() });
            return form;
        }

        private static object[] Elements(object content) =>
            ((IEnumerable)Call(Get(content, "Elements"), "All")).Cast<object>().ToArray();

        private static object Path(object content) => Elements(content).Single(e => e.GetType().Name == "PdfPathContent");

        [Fact]
        public void TheOperandsOfAnOperationBeforeTrueAreKeptForItsOperator()
        {
            object source = Form("BX 1 true /N foo EX");
            object target = Form("");
            var writer = (IDisposable)RalsaLinWordXmlImageColourTests.Method(Helper, "OpenBasicContentWriter", 1).Invoke(null, new[] { target });
            RalsaLinCssJpegMimeTests.Invoke(Helper.GetMethods(BindingFlags.Static | BindingFlags.NonPublic | BindingFlags.Public)
                .First(m => m.Name == "ReadBasicContent" && m.GetParameters().Length == 2), null, source, writer);
            writer.Dispose();

            Assert.Contains("1 true/N foo", (string)Call(Helper, "GetContentStreamAsString", target));
        }

        [Fact]
        public void AMarkedContentEndThatOpensASavedStateFindsItsTag()
        {
            object end = Elements(Get(Form("/P BMC q EMC Q"), "Content")).First(e => e.ToString().StartsWith("Mark End"));

            Assert.Equal("P", Get(end, "Tag").ToString());
        }

        [Fact]
        public void AFileAssociatedWithAMarkedContentSequenceIsSaved()
        {
            object form = Form("/P BMC 0 0 10 10 re f EMC");
            object content = Get(form, "Content");
            object start = Elements(content).First(e => e.ToString().StartsWith("Mark Start"));

            Call(content, "BeginEdit");
            Call(Get(start, "AssociatedFiles"), "AddLinked", Enum.Parse(TypeOf("RalsaLin.Pdf.PdfAssociatedFileRelationshipType"), "Data"), "a.txt");
            Call(content, "EndEdit", false);

            Assert.Contains("/P/AF0 BDC", (string)Call(Helper, "GetContentStreamAsString", form));
        }

        [Fact]
        public void AGraphicsStateWhoseSoftMaskIsNullIsRead()
        {
            // GS1's soft mask refers to an object that holds null, as a missing object reads.
            object resources = RalsaLinPdfTextFontTests.Dictionary("ExtGState", RalsaLinPdfTextFontTests.Dictionary(
                "GS1", RalsaLinPdfTextFontTests.Dictionary("SMask", Call(TypeOf("RalsaLin.Pdf.Objects.PdfIndirectObject"), "Create")),
                "GS2", RalsaLinPdfTextFontTests.Dictionary("SMask", RalsaLinPdfTextFontTests.Name("None"))));

            object[] elements = Elements(Get(Form("/GS1 gs 0 0 10 10 re f /GS2 gs 20 20 10 10 re f", resources), "Content"));

            Assert.Equal(2, elements.Count(e => e.GetType().Name == "PdfPathContent"));
        }

        [Fact]
        public void ContentReadWithAnInitialFormatKeepsItWhenReadAgain()
        {
            object red = TypeOf("RalsaLin.Pdf.Content.PdfVisualContentElement").GetField("formatData", BindingFlags.Instance | BindingFlags.NonPublic)
                .GetValue(Path(Get(Form("1 0 0 rg 0 0 10 10 re f"), "Content")));
            object form = Form("0 0 10 10 re f");
            object content = TypeOf("RalsaLin.Pdf.Content.IPdfContentContainer").GetMethod("GetContent").Invoke(form, new[] { red, null });
            string fill = Get(Path(content), "FillColor").ToString();

            content.GetType().GetProperty("StreamText", BindingFlags.Instance | BindingFlags.NonPublic).SetValue(content, "0 0 10 10 re f");

            Assert.Equal(fill, Get(Path(content), "FillColor").ToString());
        }

        [Fact]
        public void AStrokeCopiedFromAnAlphaSourceElementKeepsItsOpacityAsTheFillDoes()
        {
            object resources = RalsaLinPdfTextFontTests.Dictionary("ExtGState", RalsaLinPdfTextFontTests.Dictionary(
                "GS1", RalsaLinPdfTextFontTests.Dictionary("AIS", Call(TypeOf("RalsaLin.Pdf.Objects.PdfBoolean"), "Create", true),
                    "CA", Call(TypeOf("RalsaLin.Pdf.Objects.PdfNumber"), "Create", 0.2), "ca", Call(TypeOf("RalsaLin.Pdf.Objects.PdfNumber"), "Create", 0.2))));
            object source = Get(Path(Get(Form("/GS1 gs 0 0 10 10 re B", resources), "Content")), "Format");
            object content = Get(Form("0 0 10 10 re B"), "Content");
            object target = Get(Path(content), "Format");
            Call(content, "BeginEdit");

            target.GetType().GetProperty("Fill").SetValue(target, Get(source, "Fill"));
            target.GetType().GetProperty("Stroke").SetValue(target, Get(source, "Stroke"));

            Assert.Equal((double)Get(Get(source, "Fill"), "Opacity"), (double)Get(Get(target, "Fill"), "Opacity"), 3);
            Assert.Equal((double)Get(Get(source, "Stroke"), "Opacity"), (double)Get(Get(target, "Stroke"), "Opacity"), 3);
        }

        [Fact]
        public void ASoundAnnotationWithoutASoundIsCloned()
        {
            Type type = TypeOf("RalsaLin.Pdf.Annotations.PdfSoundAnnotation");
            object bounds = Call(TypeOf("RalsaLin.Pdf.PdfRectangle"), "Create", 0d, 0d, 20d, 20d);
            object sound = Call(type, "Create", bounds);
            object clone = Call(sound, "CreateClone", bounds);

            RalsaLinCssJpegMimeTests.Invoke(type.GetMethod("CloneMembers", BindingFlags.Instance | BindingFlags.NonPublic, null, new[] { TypeOf("RalsaLin.Pdf.Annotations.PdfAnnotation") }, null), clone, sound);

            Assert.Null(Get(clone, "Sound"));
        }
    }
}
