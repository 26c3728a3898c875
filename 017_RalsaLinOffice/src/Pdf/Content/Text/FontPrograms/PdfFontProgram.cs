/*
 * Base for font programs; it keeps the supplied stream for subclasses.
 */
using System.IO;
namespace RalsaLin.Office.Pdf.Content.Text.FontPrograms
{
	internal abstract class PdfFontProgram
	{
		protected Stream Data
		{
			get;
		}
		internal PdfFontProgram(Stream data)
		{
			Data = data;
		}
	}
}
