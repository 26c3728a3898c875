/*
 * Static PDF helpers live in a class that cannot be instantiated. C_FillAcroForm_Fields pairs a
 * field name with a value and an index, and a list of them is handed to FillAcroForm. Five methods
 * are marked obsolete as errors, so any direct call to them fails to compile. ProtectPDF and
 * FillAcroForm stay callable.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using iTextSharp.text;
using iTextSharp.text.pdf;

namespace Torlavo.PDF;

public class Pdf_Manipulation
{
	public class C_FillAcroForm_Fields
	{
		public string field;

		public string value;

		public int value_index;

		/// <summary>
		/// _value_index is optional and defaults to 0 when a caller gives only the field name and
		/// value.
		/// </summary>
		[MethodImpl(MethodImplOptions.NoInlining)]
		public C_FillAcroForm_Fields(string _field, string _value, int _value_index = 0)
		{
		}
	}

	/// <summary>
	/// Private, so no code outside this class can create an instance, and callers go through the
	/// static methods.
	/// </summary>
	[MethodImpl(MethodImplOptions.NoInlining)]
	private Pdf_Manipulation()
	{
	}

	/// <summary>
	/// The true flag on Obsolete turns any direct call into a compile-time error, not a warning.
	/// </summary>
	[MethodImpl(MethodImplOptions.NoInlining)]
	[Obsolete("Supprimee - LV4-1243 : dependance iTextSharp retiree.", true)]
	public static void Open_pdf(string Source_Pdf, string password, string ClefCryptage)
	{
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	[Obsolete("Supprimee - LV4-1243 : dependance iTextSharp retiree.", true)]
	public static void ExtractPdfPages(string sourcePdf, List<int> pageNumbersToExtract, string outPdf)
	{
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	[Obsolete("Supprimee - LV4-1243 : dependance iTextSharp retiree.", true)]
	public static bool MergePdfFilesWithBookmarks(string[] sourcePdfs, string outputPdf)
	{
		return true;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	[Obsolete("Supprimee - LV4-1243 : dependance iTextSharp retiree.", true)]
	public static bool MergePdfFiles(string[] pdfFiles, string outputPath, string authorName = "", string creatorName = "", string subject = "", string title = "", string keywords = "")
	{
		return true;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	[Obsolete("Supprimee - LV4-1243 : dependance iTextSharp retiree.", true)]
	public static DataTable GetPdfSummary(string sourcePdf)
	{
		return null;
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public static void ProtectPDF(string sourcePdf, string _password_user, string _password_modif, bool interdire_modif, bool interdire_impression)
	{
	}

	[MethodImpl(MethodImplOptions.NoInlining)]
	public static void FillAcroForm(string sourcePdf, List<C_FillAcroForm_Fields> fieldData, string outputPdf)
	{
	}
}
