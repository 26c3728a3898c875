using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Security.Cryptography.X509Certificates;
using System.Windows.Media;
using System.Windows;
using RalsaLin.Office.Document.Drawing;

namespace RalsaLin.Office.Document;

/// <summary>
/// Represents options to use when a document is about to be saved.
/// They include settings that add/remove various signatures and certificates.
/// </summary>
public sealed class DigitalSignatureSaveOptions
{
	/// <summary>
	/// Internal constructor, so instances are created only inside the library.
	/// </summary>
	[MethodImpl(MethodImplOptions.NoInlining)]
	internal DigitalSignatureSaveOptions() { }

	/// <summary>
	/// Gets or sets a certificate to use for the digital signature in the DOCX package.
	/// If this is set <see cref="CertificatePassword"/> must also be supplied.
	/// </summary>
	public byte[] CertificateBytes
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get { return null; }
		[MethodImpl(MethodImplOptions.NoInlining)]
		set { }
	}
	/// <summary>
	/// Hidden from debugger views so the certificate content is not shown.
	/// </summary>
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private byte[] certificateBytes;

	/// <summary>
	/// Gets or sets the file system path to the x509 certificate (PKCS#12 is required) used for
	/// signing the package.
	/// If this is set <see cref="CertificatePassword"/> must also be supplied.
	/// </summary>
	public string CertificatePath
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get { return null; }
		[MethodImpl(MethodImplOptions.NoInlining)]
		set { }
	}
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private string certificatePath;

	/// <summary>
	/// Gets or sets the password for the certificate that is attached to this signature.
	/// </summary>
	public string CertificatePassword
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get { return null; }
		[MethodImpl(MethodImplOptions.NoInlining)]
		set { }
	}
	private string certificatePassword;

	/// <summary>
	/// Gets or sets the digital signature location.
	/// </summary>
	public string Location
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get { return null; }
		[MethodImpl(MethodImplOptions.NoInlining)]
		set { }
	}
	private string location;

	/// <summary>
	/// Gets or sets the digital signature reason.
	/// </summary>
	public string Reason
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get { return null; }
		[MethodImpl(MethodImplOptions.NoInlining)]
		set { }
	}
	private string reason;

	/// <summary>
	/// Gets or sets the digital signature contact information.
	/// </summary>
	public string ContactInfo
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get { return null; }
		[MethodImpl(MethodImplOptions.NoInlining)]
		set { }
	}
	private string contactInfo;

	/// <summary>
	/// Gets or sets the Signature Line associated with this signature.
	/// </summary>
	public DrawingElement SignatureLine
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get { return null; }
		[MethodImpl(MethodImplOptions.NoInlining)]
		set { }
	}
	private RalsaLin.Office.Document.Drawing.DrawingElement signatureLine;

	/// <summary>
	/// Gets or sets the Signature associated with the certificate in this package.
	///</summary>
	public DrawingElement Signature
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get { return null; }
		[MethodImpl(MethodImplOptions.NoInlining)]
		set { }
	}
	private RalsaLin.Office.Document.Drawing.DrawingElement signature;
}
