/*
 * Fills in the MHTML (web archive) variant of the header, data, footer and picture steps from
 * HtmlWriterBuilderBase, plus two quoted-printable helpers; in the code shown, each body is empty
 * or returns null.
 */
using System.IO;
using System.Text;
using RalsaLin.Office.Document.External.Xml;

namespace RalsaLin.Office.Document.Html
{
    /// <summary>
    /// Provides support for writting an MHTML (a web archive) file.
    /// </summary>
    internal sealed partial class MhtmlWriterBuilder : HtmlWriterBuilderBase
    {
        public override void ExtractPictures()
        {
        }

        public override string GetPicturesSrcFolder()
        {
            return null;
        }

        public override void WriteHeader()
        {
        }

        public override void WriteFooter()
        {
        }

        public override void WriteData()
        {
        }

        void WriteAsQuotedPrintable(Stream stream, XWriter writer)
        {
        }

        /// <summary>
        /// Static, so it depends only on the stream and encoding passed in, not on builder state.
        /// </summary>
        static string QuotedPrintableEncode(Stream stream, Encoding encoding)
        {
            return null;
        }
    }
}
