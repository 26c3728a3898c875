using System;
using System.Collections;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading.Tasks;
using Xunit;

namespace Torlavo.Tests.CS
{
    /// <summary>
    /// The document library's HTML reading (part 027): the style sheet rules that an
    /// element of a loaded page takes (a chained selector, the hyphen and word attribute selectors), the
    /// border colour and the custom properties of its style, and a stream read whole after its header. A
    /// document cannot be built without a key (see RalsaLinLicenceCheckTests), so these cases go through the
    /// HTML document and its styles.
    /// </summary>
    public class RalsaLinHtmlStyleTests
    {
        private static readonly Assembly RalsaLin = typeof(RalsaLin.Document.Layout).Assembly;

        private static Type TypeOf(string name) => RalsaLin.GetType(name, true);

        /// <summary>The style, as the HTML reader resolves it, of the element of id "t" in the page.</summary>
        private static object StyleOf(string html)
        {
            object document = RalsaLinCssJpegMimeTests.Invoke(TypeOf("RalsaLin.Html.HtmlDocument").GetMethod("Parse", new[] { typeof(string) }), null, html);
            object element = Find(document.GetType().GetProperty("Body").GetValue(document));
            return RalsaLinCssJpegMimeTests.Invoke(element.GetType().GetMethod("GetStyle"), element);
        }

        private static object Find(object element)
        {
            if ((string)element.GetType().GetProperty("Id").GetValue(element) == "t")
                return element;
            return ((IEnumerable)element.GetType().GetProperty("Nodes").GetValue(element)).Cast<object>()
                .Where(n => n.GetType().Name == "HtmlElement").Select(Find).FirstOrDefault(e => e != null);
        }

        private static string Value(object style, string name)
        {
            try
            {
                return (string)style.GetType().GetProperty("Item").GetValue(style, new object[] { name });
            }
            catch (TargetInvocationException e)
            {
                throw e.InnerException;
            }
        }

        [Fact]
        public void AChainedSelectorMatchesThroughAFartherMiddleElement()
        {
            object style = StyleOf("<html><head><style>.fiche > div p { color: red }</style></head><body>" +
                "<div class='fiche'><div><blockquote><div><p id='t'>Amiante</p></div></blockquote></div></div></body></html>");

            Assert.Equal("red", Value(style, "color"));
        }

        [Fact]
        public void AnNthChildSelectorCountsEverySiblingElement()
        {
            object style = StyleOf("<html><head><style>p:nth-child(2) { color: red }</style></head><body>" +
                "<div><h2>Constat</h2><p id='t'>Amiante</p></div></body></html>");

            Assert.Equal("red", Value(style, "color"));
        }

        [Fact]
        public void AHyphenAttributeSelectorMatchesALanguageWithItsRegion()
        {
            object style = StyleOf("<html><head><style>[lang|=fr] { color: red }</style></head><body>" +
                "<p id='t' lang='fr-FR'>Rapport</p></body></html>");

            Assert.Equal("red", Value(style, "color"));
        }

        [Fact]
        public void AWordAttributeSelectorMatchesAWordAfterALongerOne()
        {
            object style = StyleOf("<html><head><style>[class~=rouge] { color: red }</style></head><body>" +
                "<p id='t' class='rougeoyant rouge'>Plomb</p></body></html>");

            Assert.Equal("red", Value(style, "color"));
        }

        [Fact]
        public void AnUnsetBorderColourIsTheColourOfTheElement()
        {
            object style = StyleOf("<html><body><p id='t' style='color: red'>Termites</p></body></html>");

            Assert.Equal("red", Value(style, "border-top-color"));
        }

        [Fact]
        public void ACustomPropertyReferringToItselfIsReadWithoutHanging()
        {
            object style = StyleOf("<html><body><p id='t' style='--police: var(--police); font-family: arial, var(--police, serif)'>Gaz</p></body></html>");

            Task<string> read = Task.Run(() => Value(style, "font-family"));

            Assert.True(read.Wait(TimeSpan.FromSeconds(10)), "the style lookup does not end");
            Assert.Equal("arial, serif", read.Result);
        }

        [Fact]
        public void AnEmptyVariableReferenceIsLeftAsItIs()
        {
            object style = StyleOf("<html><body><p id='t' style='font-family: arial, var()'>Gaz</p></body></html>");

            Assert.Equal("arial, var()", Value(style, "font-family"));
        }

        [Fact]
        public void AFileReadWholeAfterItsHeaderKeepsItsFirstBytes()
        {
            string path = Path.GetTempFileName();
            try
            {
                byte[] content = { 0x25, 0x50, 0x44, 0x46, 0x2D, 0x31, 0x2E, 0x34, 0x0A };
                File.WriteAllBytes(path, content);
                using (var file = File.OpenRead(path))
                {
                    file.Read(new byte[4], 0, 4);

                    var read = (MemoryStream)RalsaLinCssJpegMimeTests.Invoke(TypeOf("RalsaLin.IO.StreamHelper").GetMethod("ReadAll", new[] { typeof(Stream) }), null, file);

                    Assert.Equal(content, read.ToArray());
                }
            }
            finally
            {
                File.Delete(path);
            }
        }
    }
}
