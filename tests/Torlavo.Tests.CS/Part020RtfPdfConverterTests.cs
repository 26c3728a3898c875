using System.IO;
using System.Linq;
using RalsaLin.PDF.TextEngine;
using UglyToad.PdfPig;
using Xunit;

namespace Torlavo.Tests.CS
{
    /// <summary>Part 020: RTF is converted to PDF by RtfPdfConverter (its RTF reader and PdfDocument).</summary>
    public class Part020RtfPdfConverterTests
    {
        [Fact]
        public void RtfToPdf_WritesTheParagraphsInTheirFontsStylesAndSizes()
        {
            string dir = Path.Combine(Path.GetTempPath(), "rtf-pdf-converter");
            Directory.CreateDirectory(dir);
            string rtf = Path.Combine(dir, "t.rtf"), pdf = Path.Combine(dir, "t.pdf");
            string longText = string.Join(" ", Enumerable.Repeat("mesure", 1200));
            File.WriteAllText(rtf, @"{\rtf1\ansi\deff0{\fonttbl{\f0\froman Times New Roman;}{\f1\fswiss Arial;}}{\info{\title X}}" +
                @"\f1\fs32\b Rapport\b0\par \f0\fs24 Logement visit\'e9, \i pi\u232?ces\i0  vues.\par " + longText + @"\par Fin}");
            File.Delete(pdf);

            Assert.True(new RtfPdfConverter().RtfToPdf(rtf, pdf));

            using (var doc = PdfDocument.Open(pdf))
            {
                var words = doc.GetPages().SelectMany(p => p.GetWords()).ToList();
                var title = words.First();
                Assert.Equal("Rapport", title.Text);
                Assert.Equal("Helvetica-Bold", title.Letters[0].FontName);
                Assert.Equal(16, title.Letters[0].PointSize, 1);
                Assert.Equal("Times-Roman", words.First(w => w.Text == "visité,").Letters[0].FontName);
                Assert.Equal("Times-Italic", words.First(w => w.Text == "pièces").Letters[0].FontName);
                Assert.Equal(1200, words.Count(w => w.Text == "mesure"));   // the long paragraph wraps onto a second page
                Assert.True(doc.NumberOfPages > 1);
                Assert.Equal("Fin", words.Last().Text);
                Assert.DoesNotContain(words, w => w.Text.Contains("X") || w.Text.Contains("Arial"));
            }
        }
    }
}
