/*
 * Holds a font program's data stream through the shared base.
 */
using System.IO;

namespace RalsaLin.Office.Pdf.Content.Text.FontPrograms
{
	internal sealed class PdfCompactFontProgram : PdfFontProgram
	{
		internal PdfCompactFontProgram(Stream data)
			: base(data)
		{
		}
	}
}
