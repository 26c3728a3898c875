/*
 * PDF processing on iTextSharp, where instance fields share one source reader, a stamper over it,
 * a temporary file name, a page count and a page size across the editing methods.
 * ConvertImageToPDF stands apart and uses none of those fields. It turns one image file into a
 * one-page PDF.
 */
using System.Drawing.Imaging;
using System.Runtime.CompilerServices;
using iTextSharp.text;
using iTextSharp.text.pdf;

namespace Torlavo.PDF;

public class Pdf_Traitement
{
	public string Verifier_PDF_Editable_erreur;

	/// <summary>
	/// Reads an existing PDF that the stamper modifies.
	/// </summary>
	private PdfReader Fichier_original;

	/// <summary>
	/// Writes changes such as text or images over the pages of the reader's PDF.
	/// </summary>
	private PdfStamper Fichier_traite;

	private string Fichier_traite_nam_temp;

	private int Fichier_traite_Nb_pages;

	/// <summary>
	/// Holds a page size as an iTextSharp Rectangle, not a System.Drawing one.
	/// </summary>
	private Rectangle Fichier_traite_Rectagle_Taille_page;

	[MethodImpl(MethodImplOptions.NoInlining)]
	public Pdf_Traitement()
	{
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public void Open_pdf(string Source_Pdf, string password, string ClefCryptage)
	{
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public int Nb_Pages_dans_PDF(string Source_Pdf, string password, string ClefCryptage)
	{
		return 0;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public void Fin_Edition(string PDF_Destination, string userPassword = "", string ownerPassword = "", bool ALLOW_PRINTING = true)
	{
	}

	/// <summary>
	/// Font and colour are typed as object here, while AddText_tr takes BaseFont and BaseColor with
	/// the same 48pt, 0.3 opacity and 56-degree defaults.
	/// </summary>
	[MethodImpl(MethodImplOptions.NoInlining)]
	public void AddWatermarkText(string[] watermarkText, object watermarkFont = null, float watermarkFontSize = 48f, object watermarkFontColor = null, float watermarkFontOpacity = 0.3f, float watermarkRotation = 56f)
	{
	}

	/// <summary>
	/// Defaults differ from the watermark ones: 10pt, full opacity and no rotation, with the
	/// position given as a string or as x and y.
	/// </summary>
	[MethodImpl(MethodImplOptions.NoInlining)]
	public void Add_Text_pour_pagination(string[] watermarkText, object watermarkFont = null, float watermarkFontSize = 10f, object watermarkFontColor = null, float watermarkFontOpacity = 1f, float watermarkRotation = 0f, string watermarkposition_string = "", float watermarkposition_x = 0f, float watermarkposition_y = 0f)
	{
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	private void AddText_tr(string[] watermarkText, BaseFont watermarkFont = null, float watermarkFontSize = 48f, BaseColor watermarkFontColor = null, float watermarkFontOpacity = 0.3f, float watermarkRotation = 56f, string watermarkposition_string = "", float watermarkposition_x = 0f, float watermarkposition_y = 0f)
	{
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public bool MergePdfFilesWithBookmarks(string[] sourcePdfs, string outputPdf)
	{
		return true;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public void AddWatermarkImage_pour_pagination(string watermarkImage)
	{
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public void AddWatermarkImage(string watermarkImage, float watermarkRotation = 56f)
	{
	}

	/// <summary>
	/// Writes the image alone on one page of its own size.
	/// </summary>
	[MethodImpl(MethodImplOptions.NoInlining)]
	public void ConvertImageToPDF(string imgPath, string dstFilename)
	{
		// The image loads before the output stream opens, so an unreadable image fails without
		// creating or truncating dstFilename.
		Image image = Image.GetInstance(imgPath);
		// FileMode.Create replaces any existing file, and the using block closes the stream even
		// if a later step throws.
		using (System.IO.FileStream flux = new System.IO.FileStream(dstFilename, System.IO.FileMode.Create))
		{
			// The page rectangle takes the image's Width and Height with zero margins, so a 600 by
			// 400 image gives a 600 by 400 page that it fills exactly.
			Document document = new Document(new Rectangle(image.Width, image.Height), 0, 0, 0, 0);
			// The writer must be bound to the document before Open, or the added content is never
			// written to the stream.
			PdfWriter.GetInstance(document, flux);
			document.Open();
			document.Add(image);
			// Close finishes the PDF output and must run before the using block disposes the
			// stream.
			document.Close();
		}
	}
}
