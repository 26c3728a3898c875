/*
 * Fills in the HTML variant of the abstract header, data, footer and picture steps from
 * HtmlWriterBuilderBase; in the code shown, every step is empty.
 */
using RalsaLin.Office.Document.External.Xml;

namespace RalsaLin.Office.Document.Html
{
    /// <summary>
    /// Provides support for writting an HTML file.
    /// </summary>
    internal sealed partial class HtmlWriterBuilder : HtmlWriterBuilderBase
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
    }
}
