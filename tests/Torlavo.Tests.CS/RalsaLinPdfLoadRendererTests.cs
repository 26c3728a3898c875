using System;
using System.Collections;
using System.Linq;
using System.Reflection;
using System.Text;
using Xunit;

namespace Torlavo.Tests.CS
{
    /// <summary>
    /// The document library (part 027, the copy that is built). Its fixed-content reader (the
    /// PDF load): a font encoding whose Differences name a code twice, a graphics state whose dash phase is a
    /// real number, a figure closed and stroked without segments. Its renderer: a word after an empty hyperlink.
    /// </summary>
    public class RalsaLinPdfLoadRendererTests
    {
        private static readonly Assembly RalsaLin = typeof(RalsaLin.Document.Layout).Assembly;

        internal static Type TypeOf(string name) => RalsaLin.GetType(name, true);

        private const BindingFlags Any = BindingFlags.Static | BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic;

        internal static object Create(string type, params object[] args) =>
            Activator.CreateInstance(TypeOf(type), Any, null, args, null);

        internal static object Call(object target, string method, params object[] args) =>
            RalsaLinCssJpegMimeTests.Invoke((target as Type ?? target.GetType()).GetMethods(Any).First(m => m.Name == method && m.GetParameters().Length == args.Length),
                target is Type ? null : target, args);

        internal static object Get(object target, string property) => target.GetType().GetProperty(property, Any).GetValue(target);

        /// <summary>A dictionary of the fixed-content reader holding the given keys and values.</summary>
        internal static object Dictionary(params object[] entries)
        {
            object dictionary = Create("External.Fixed.Pdf.Dictionary");
            for (int i = 0; i < entries.Length; i += 2)
                Call(dictionary, "Add", entries[i], entries[i + 1]);
            return dictionary;
        }

        /// <summary>An array of the fixed-content reader holding the given items (ints, doubles, names, arrays).</summary>
        internal static object Array(params object[] items)
        {
            object array = Create("External.Fixed.Pdf.Array");
            foreach (object item in items)
                Call(array, "Add", item);
            return array;
        }

        private static object Identity => TypeOf("External.Fixed.Matrix").GetField("Identity").GetValue(null);

        /// <summary>The drawings that a page whose content stream is the given operators holds once read.</summary>
        private static object[] PageDrawings(string operators, object resources)
        {
            object page = Create("External.Fixed.Content.PageDrawing");
            Call(TypeOf("External.Fixed.Pdf.Content.PdfContentReader"), "ReadPage", page, Encoding.ASCII.GetBytes(operators), null, 200.0, 100.0,
                resources, Create("External.Fixed.Pdf.PdfFixedContext", new object[] { null }));
            return ((IEnumerable)Call(page, "GetContentDrawings")).Cast<object>().ToArray();
        }

        [Fact]
        public void AFontEncodingWhoseDifferencesNameACodeTwiceKeepsTheLaterName()
        {
            object encoding = Call(TypeOf("External.Fixed.Content.FontEncoding"), "Read",
                Dictionary("Differences", Array(65, "A", "B", 65, "C")));

            Assert.Equal("CB", Call(encoding, "Decode", "AB"));
        }

        [Fact]
        public void AGraphicsStateWhoseDashPhaseIsARealNumberIsApplied()
        {
            object resources = Dictionary("ExtGState", Dictionary("GS1", Dictionary("D", Array(Array(3, 2), 1.5))));

            object line = Assert.Single(PageDrawings("/GS1 gs 20 20 m 80 20 l S", resources));

            Assert.Equal(1.5, (double)Get(Get(line, "State"), "DashPhase"), 6);
        }

        [Fact]
        public void AFigureClosedAndStrokedWithoutSegmentsAddsNoEdge()
        {
            object path = Assert.Single(PageDrawings("20 20 m 80 20 l 50 50 m h S", Dictionary()));

            // Only the line from (20, 20) to (80, 20) is drawn: 1 wide, so half a unit either side.
            object edge = Assert.Single(((IEnumerable)Call(path, "ToVisuals", Identity)).Cast<object>());
            Assert.Equal(19.5, (double)Get(Get(edge, "Bounds"), "Top"), 6);
            Assert.Equal(20.5, (double)Get(Get(edge, "Bounds"), "Bottom"), 6);
        }

        [Fact]
        public void AWordAfterAnEmptyHyperlinkHasNoLeafBeforeIt()
        {
            const string Model = "External.Rendering.DocumentObjectModel.";
            object paragraph = Create(Model + "Paragraph");
            object elements = Create(Model + "ParagraphElements", paragraph);
            paragraph.GetType().GetProperty("Elements").SetValue(paragraph, elements);
            object word = Create(Model + "Text", "Diagnostic", false);
            Call(elements, "Add", Create(Model + "Hyperlink"));
            Call(elements, "Add", word);

            Assert.Null(Call(word, "GetPreviousLeaf"));
        }
    }
}
