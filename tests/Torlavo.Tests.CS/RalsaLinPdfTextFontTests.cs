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
    /// The PDF content of the document library (part 027, the copy that is built of 017's
    /// Pdf/Content files): text placed after a one-number TJ array, a font encoding whose Differences name a
    /// code twice, and an embedded Type 1 program with carriage-return lines.
    /// </summary>
    public class RalsaLinPdfTextFontTests
    {
        private static readonly Assembly RalsaLin = typeof(RalsaLin.Document.Layout).Assembly;

        private static Type TypeOf(string name) => RalsaLin.GetType(name, true);

        private static object Get(object target, string property)
        {
            try
            {
                return target.GetType().GetProperties(BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic)
                    .First(p => p.Name == property).GetValue(target);
            }
            catch (TargetInvocationException e)
            {
                throw e.InnerException;
            }
        }

        private static object Call(Type type, string method, params object[] args)
        {
            try
            {
                return type.GetMethods(BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic)
                    .First(m => m.Name == method && m.GetParameters().Length == args.Length).Invoke(null, args);
            }
            catch (TargetInvocationException e)
            {
                throw e.InnerException;
            }
        }

        private static object Pdf(string type, string method, params object[] args) => Call(TypeOf("RalsaLin.Pdf.Objects." + type), method, args);

        internal static object Name(string name) => Pdf("PdfName", "Create", name);

        /// <summary>A dictionary of the document library holding the given names and values.</summary>
        internal static object Dictionary(params object[] entries)
        {
            object dictionary = Pdf("PdfDictionary", "Create", 0, 0);
            MethodInfo add = dictionary.GetType().GetMethod("Add", new[] { TypeOf("RalsaLin.Pdf.Objects.PdfName"), TypeOf("RalsaLin.Pdf.Objects.PdfBasicObject") });
            for (int i = 0; i < entries.Length; i += 2)
                add.Invoke(dictionary, new[] { Name((string)entries[i]), entries[i + 1] });
            return dictionary;
        }

        /// <summary>An array of the document library holding the given integers and names.</summary>
        private static object Array(params object[] items)
        {
            object array = Pdf("PdfArray", "Create", 0);
            MethodInfo add = array.GetType().GetMethod("Add", new[] { TypeOf("RalsaLin.Pdf.Objects.PdfBasicObject") });
            foreach (object item in items)
                add.Invoke(array, new[] { item is int number ? Pdf("PdfInteger", "Create", number) : Name((string)item) });
            return array;
        }

        /// <summary>
        /// The text elements of a new form whose content stream is the given operators and whose font F1 has
        /// glyphs A to C of 500 units.
        /// </summary>
        private static object[] FormTexts(string operators)
        {
            object document = Activator.CreateInstance(TypeOf("RalsaLin.Pdf.PdfDocument"));
            Type form = TypeOf("RalsaLin.Pdf.Content.PdfForm");
            Type rectangle = TypeOf("RalsaLin.Pdf.PdfRectangle");
            object formObject = form.GetConstructor(new[] { document.GetType(), rectangle })
                .Invoke(new[] { document, Call(rectangle, "Create", 0.0, 0.0, 300.0, 300.0) });
            object font = Dictionary("Type", Name("Font"), "Subtype", Name("Type1"), "BaseFont", Name("Helvetica"),
                "FirstChar", Pdf("PdfInteger", "Create", 65), "LastChar", Pdf("PdfInteger", "Create", 67), "Widths", Array(500, 500, 500));
            object formDictionary = Get(formObject, "Dictionary");
            formDictionary.GetType().GetMethod("Add", new[] { TypeOf("RalsaLin.Pdf.Objects.PdfName"), TypeOf("RalsaLin.Pdf.Objects.PdfBasicObject") })
                .Invoke(formDictionary, new[] { Name("Resources"), Dictionary("Font", Dictionary("F1", font)) });
            object stream = Get(formDictionary, "ParentStream");
            var mode = Enum.Parse(TypeOf("RalsaLin.Pdf.Objects.PdfStreamDataMode"), "Write");
            using (var data = (Stream)stream.GetType().GetMethod("Open", new[] { mode.GetType() }).Invoke(stream, new[] { mode }))
            {
                byte[] bytes = Encoding.ASCII.GetBytes(operators);
                data.Write(bytes, 0, bytes.Length);
            }
            return ((IEnumerable)Get(Get(formObject, "Content"), "Elements")).Cast<object>().Where(e => e.GetType().Name == "PdfTextContent").ToArray();
        }

        [Fact]
        public void TextAfterAOneNumberArrayFollowsTheEndOfThePreviousText()
        {
            object[] texts = FormTexts("BT /F1 10 Tf 20 200 Td (AB) Tj [-1000] TJ (C) Tj ET");

            Assert.Equal(2, texts.Length);
            // AB ends at 20 + 2 x 500 x 10 / 1000 = 30, and the array moves on by 1000 x 10 / 1000 = 10.
            Assert.Equal(40, (double)Get(Get(texts[1], "TextTransform"), "OffsetX"), 6);
        }

        [Fact]
        public void AFontEncodingWhoseDifferencesNameACodeTwiceKeepsTheLastName()
        {
            object encoding = Call(TypeOf("RalsaLin.Pdf.Content.Text.PdfSimpleFontEncoding"), "FromNameOrDictionary",
                Dictionary("Differences", Array(72, "X", 72, "H")));

            Assert.Equal("H", EncodingName(encoding, 72));
        }

        [Fact]
        public void AType1ProgramWithCarriageReturnLinesKeepsItsEncoding()
        {
            string program = "%!PS-AdobeFont-1.0: Test 001\r/Encoding 256 array\r0 1 255 {1 index exch /.notdef put} for\r" +
                "dup 65 /A put\r\ndup 66 /b.sc put\rreadonly def\r";
            ConstructorInfo constructor = TypeOf("RalsaLin.Pdf.Content.Text.FontPrograms.PdfType1FontProgram")
                .GetConstructor(BindingFlags.Instance | BindingFlags.NonPublic, null, new[] { typeof(Stream) }, null);
            object fontProgram = constructor.Invoke(new object[] { new MemoryStream(Encoding.ASCII.GetBytes(program)) });
            object encoding = Get(fontProgram, "Encoding");

            Assert.Equal("A", EncodingName(encoding, 65));
            Assert.Equal("b.sc", EncodingName(encoding, 66));
        }

        private static string EncodingName(object encoding, byte code)
            => encoding.GetType().GetProperty("Item", new[] { typeof(byte) }).GetValue(encoding, new object[] { code }).ToString().TrimStart('/');
    }
}
