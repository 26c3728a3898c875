using System;
using System.Diagnostics;
using System.Drawing.Imaging;
using System.IO;
using System.Windows;
using System.Printing;

namespace RalsaLin.Office.Document
{
	using External.Pdf.DigitalSignatures;
	using External.Rendering;
	using External.Utils;

	/// <summary>
	/// Specifies all the options used for saving a <see cref="DocumentModel"/> into a PDF file.
	/// </summary>
	public sealed class PdfSaveOptions : SaveOptions
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private double metafileScaleFactor = 2;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private DigitalSignatureSaveOptions digitalSignature = new DigitalSignatureSaveOptions();

		/// <summary>
		/// Gets or sets the permissions for this cryptographically-protected pdf.
		/// </summary>
		/// <returns>
		/// A PdfPermission object that controls operations on the pdf.
		///</returns>
		public PdfPermissions Permissions
		{
			get
			{
				return permissions;
			}
			set
			{
				permissions = value;
			}
		}
		/// <summary>
		/// The default grants every permission.
		/// </summary>
		private PdfPermissions permissions = PdfPermissions.All;

		/// <summary>
		/// Gets or sets the password required to open and view pdf document contents.
		/// </summary>
		/// <returns>
		/// A string containing password to protect the document contents in the pdf.
		///</returns>
		public string DocumentOpenPassword
		{
			get
			{
				return userPassword;
			}
			set
			{
				userPassword = value;
			}
		}
		/// <summary>
		/// A null password is the default for both the open password and the permissions password.
		/// </summary>
		private string userPassword = null;

		/// <summary>
		/// Gets or sets the password required to modify the document contents or its permissions.
		/// </summary>
		/// <returns>
		/// A string containing password to protect the document contents or permissions in the pdf.
		///</returns>
		public string PermissionsPassword
		{
			get
			{
				return ownerPassword;
			}
			set
			{
				ownerPassword = value;
			}
		}
		private string ownerPassword = null;

		/// <summary>
		/// Gets the <see cref="DigitalSignatureSaveOptions"/> that specifies the options for saving
		/// the <see cref="DocumentModel"/> into a (digitally signed) pdf.
		///</summary>
		/// <returns>
		/// An object of type <see cref="DigitalSignatureSaveOptions"/> that specifies various 
		/// options used when saving pdf using digital signature.
		///</returns>
		public DigitalSignatureSaveOptions DigitalSignature
		{
			get
			{
				return digitalSignature;
			}
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="T:PdfSaveOptions">PdfSaveOptions</see> class.
		/// </summary>
		public PdfSaveOptions()
			: base()
		{
		}

		internal override void Save(DocumentModel document, Stream stream, string path)
		{
			// The renderer is disposed as soon as saving finishes, even when SavePdf throws.
			using (PdfDocumentRenderer renderer = new PdfDocumentRenderer(this))
			{
				renderer.SavePdf(document, stream, path);
			}
		}

		internal void SavePage(PdfDocumentRenderer renderer, int pageIndex, Stream stream)
		{
			renderer.SavePage(pageIndex, stream);
		}

		/// <summary>
		/// Gets or sets the scale to be used when converting metafile objects.
		/// </summary>
		/// <returns>
		/// The scale a double.
		/// </returns>
		///<exception cref="ArgumentOutOfRangeException">Value is less or equal to zero.</exception>
		public double MetafileScaleFactor
		{
			get
			{
				return metafileScaleFactor;
			}
			set
			{
				SetMetafileScaleFactor(ref metafileScaleFactor, value);
			}
		}

		internal static void SetMetafileScaleFactor(ref double field, double value)
		{
			// Only values above zero are accepted; zero and negative values fail the check.
			SetWithAssert(ref field, value, v => (v > 0), "MeatafileScaleFactor must be greater than zero.");
		}

		/// <summary>
		///  Gets the content type.
		/// </summary>
		public override string ContentType
		{
			get
			{
				return ContentType_Pdf;
			}
		}

		internal override bool CopyToMemoryStream
		{
			// Always true for PDF output.
			get { return true; }
		}
	}
}
