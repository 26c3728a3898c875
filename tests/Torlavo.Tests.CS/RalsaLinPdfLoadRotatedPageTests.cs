using System.Collections;
using System.Linq;
using System.Text;
using Xunit;

namespace Torlavo.Tests.CS
{
    /// <summary>
    /// The document library (part 027, the copy that is built). Its fixed-content reader (the
    /// PDF load): a page turned by 270 degrees.
    /// </summary>
    public class RalsaLinPdfLoadRotatedPageTests
    {
        [Fact]
        public void APageTurnedBy270DegreesKeepsItsContentOnThePage()
        {
            object contents = RalsaLinPdfLoadRendererTests.Dictionary(string.Empty, Encoding.ASCII.GetBytes("10 10 180 80 re S"));
            object page = RalsaLinPdfLoadRendererTests.Dictionary("Rotate", 270, "MediaBox", RalsaLinPdfLoadRendererTests.Array(0, 0, 200, 100),
                "Contents", contents, "Resources", RalsaLinPdfLoadRendererTests.Dictionary());

            object fixedPage = RalsaLinPdfLoadRendererTests.Call(RalsaLinPdfLoadRendererTests.TypeOf("External.Fixed.Pdf.PdfDocumentReader"), "ReadPage", page,
                RalsaLinPdfLoadRendererTests.Create("External.Fixed.Pdf.PdfFixedContext", new object[] { null }));

            double width = (double)RalsaLinPdfLoadRendererTests.Get(fixedPage, "Width"), height = (double)RalsaLinPdfLoadRendererTests.Get(fixedPage, "Height");
            Assert.Equal(100.0, width);
            Assert.Equal(200.0, height);
            // The y-flip that StructureBuilder applies: y grows downward from the page top.
            object flip = RalsaLinPdfLoadRendererTests.Create("External.Fixed.Matrix", 1.0, 0.0, 0.0, -1.0, 0.0, height);
            object path = Assert.Single(((IEnumerable)RalsaLinPdfLoadRendererTests.Call(RalsaLinPdfLoadRendererTests.Get(fixedPage, "Content"), "GetContentDrawings")).Cast<object>());
            object[] edges = ((IEnumerable)RalsaLinPdfLoadRendererTests.Call(path, "ToVisuals", flip)).Cast<object>().ToArray();
            Assert.Equal(4, edges.Length);
            foreach (object edge in edges)
            {
                object bounds = RalsaLinPdfLoadRendererTests.Get(edge, "Bounds");
                Assert.InRange((double)RalsaLinPdfLoadRendererTests.Get(bounds, "Left"), 0.0, width);
                Assert.InRange((double)RalsaLinPdfLoadRendererTests.Get(bounds, "Right"), 0.0, width);
                Assert.InRange((double)RalsaLinPdfLoadRendererTests.Get(bounds, "Top"), 0.0, height);
                Assert.InRange((double)RalsaLinPdfLoadRendererTests.Get(bounds, "Bottom"), 0.0, height);
            }
        }
    }
}
