using System;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading.Tasks;
using Xunit;

namespace Torlavo.Tests.CS
{
    /// <summary>
    /// The RTF reader and writer of the document library (part 027): a read loop that
    /// stops on a break branch, the data of a \bin group that begins with a newline or NUL byte, and text
    /// written after an accented letter.
    /// </summary>
    public class RalsaLinRtfReaderWriterTests
    {
        private static object Reader(byte[] rtf) =>
            RalsaLinCssJpegMimeTests.Create("RalsaLin.Document.Rtf.RtfReader", new MemoryStream(rtf), Encoding.GetEncoding(28591));

        private static object Call(object target, string method, params object[] args) =>
            RalsaLinCssJpegMimeTests.Invoke(target.GetType().GetMethod(method, args.Select(a => a.GetType()).ToArray()), target, args);

        private static object Token(object reader) => reader.GetType().GetProperty("CurrentToken").GetValue(reader);

        private static string Key(object token) => (string)token.GetType().GetProperty("Key").GetValue(token);

        [Fact]
        public void AReadLoopStopsOnItsBreakBranchWithoutTakingTheToken()
        {
            object reader = Reader(Encoding.ASCII.GetBytes(@"{\rtf1 Bonjour\par Fin}"));
            Call(reader, "ReadToken");
            object iterator = RalsaLinCssJpegMimeTests.Create("RalsaLin.Document.Rtf.RtfReaderIterator", reader,
                RalsaLinCssJpegMimeTests.Create("RalsaLin.Document.Rtf.RtfFormatContext"));
            Call(iterator, "AddBreakBranch", (Func<bool>)(() => Key(Token(reader)) == "par"));
            Call(iterator, "AddSkipBranch", (Func<bool>)(() => true));

            Task loop = Task.Run(() => Call(iterator, "Iterate"));

            Assert.True(loop.Wait(TimeSpan.FromSeconds(10)), "Iterate never returned");
            Assert.Equal("par", Key(Token(reader)));
        }

        [Fact]
        public void TheDataOfABinGroupKeepsItsLeadingNewlineAndNulBytes()
        {
            var rtf = new MemoryStream();
            rtf.Write(Encoding.ASCII.GetBytes(@"{\pict\bin3 "), 0, 12);
            rtf.Write(new byte[] { 0x0A, 0x00, 0x41 }, 0, 3);
            rtf.Write(Encoding.ASCII.GetBytes("}"), 0, 1);
            object reader = Reader(rtf.ToArray());
            for (int i = 0; i < 4; i++)
                Call(reader, "ReadToken");

            object data = Token(reader);
            Assert.Equal(new byte[] { 0x0A, 0x00, 0x41 }, (byte[])data.GetType().GetProperty("Value").GetValue(data));
            Call(reader, "ReadToken");
            Assert.Equal("GroupEnd", Token(reader).GetType().GetProperty("Type").GetValue(Token(reader)).ToString());
        }

        [Fact]
        public void TextWrittenAfterAnAccentedLetterGetsNoSpaceBeforeIt()
        {
            var text = new StringWriter();
            object writer = RalsaLinCssJpegMimeTests.Create("RalsaLin.Document.Rtf.RtfWriter", text);
            Call(writer, "WriteControl", "b");
            Call(writer, "WriteText", "Visit\u00e9", false);
            Call(writer, "WriteText", "s", false);

            Assert.Equal(@"\b Visit\u233?s", text.ToString());
        }
    }
}
