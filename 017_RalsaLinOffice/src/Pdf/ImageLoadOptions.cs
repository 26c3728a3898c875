/*
 * Holds image-loading settings and exposes them to image code through IPdfImageLoadOptions. The
 * target version defaults to PDF 1.4. The derived Is...Supported flags each combine an allow
 * switch with a minimum PDF version.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Drawing.Imaging.Pdf;
using RalsaLin.Office.Pdf;

namespace RalsaLin.Office.Pdf
{
	internal sealed class ImageLoadOptions: IPdfImageLoadOptions
	{
		/// <summary>
		/// Default returns this one shared instance, and its properties have setters, so a change
		/// made through Default is seen by every later reader of Default.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly ImageLoadOptions @default = new ImageLoadOptions();

		public static ImageLoadOptions Default => @default;

		public PdfVersion? Version { get; set; } = PdfVersion.PDF_1_4;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal int FrameIndex { get; set; }
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool AllowTransparency { get; set; } = true;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool SetMetadata { get; set; }
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool Allow16BitPerColorComponent { get; set; } = true;

		/// <summary>
		/// 16-bit components need PDF 1.5 or later. A null Version means no version limit, so these
		/// version checks pass when Version is null.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool Is16BitsPerComponentSupported => this.Allow16BitPerColorComponent && (this.Version == null || this.Version.CompareTo(PdfVersion.PDF_1_5) >= 0);

		/// <summary>
		/// With the defaults (version 1.4, transparency on), explicit masks (1.3 or later) and soft
		/// masks (1.4 or later) are both supported. 16-bit components (1.5 or later) are not.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool IsExplicitMaskSupported => this.AllowTransparency && (this.Version == null || this.Version.CompareTo(PdfVersion.PDF_1_3) >= 0);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool IsSoftMaskSupported => this.AllowTransparency && (this.Version == null || this.Version.CompareTo(PdfVersion.PDF_1_4) >= 0);

		/// <summary>
		/// A null Version becomes Int32.MaxValue, which is at least as large as any Int32 version
		/// number.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		Int32 IPdfImageLoadOptions.Version => (Int32?) this.Version ?? Int32.MaxValue;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		Int32 IPdfImageLoadOptions.FrameIndex => this.FrameIndex;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		Boolean IPdfImageLoadOptions.AllowTransparency => this.AllowTransparency;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		Color? IPdfImageLoadOptions.BackdropColor => null;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		Boolean IPdfImageLoadOptions.SetMetadata => this.SetMetadata;
	}
}
