/*
 * Declares annotation flag bits and the list of annotation kinds. In the kinds enum, only ThreeD
 * carries an explicit name, "3D". Unknown is 0 with a null name, and None and Undefined come last.
 */
using System;
using System.ComponentModel;
using RalsaLin.Pdf.Actions;
using RalsaLin.Pdf.Content.Patterns;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.OptionalContent;
using RalsaLin.Pdf.Objects.ResourceDictionary;
using RalsaLin.Security.Cryptography.X509Certificates;

namespace RalsaLin.Pdf.Annotations
{
	[Flags]
	internal enum PdfAnnotationFlags
	{
		None = 0,
		Invisible = 1 << 0,
		Hidden = 1 << 1,
		Print = 1 << 2,
		NoZoom = 1 << 3,
		NoRotate = 1 << 4,
		NoView = 1 << 5,
		ReadOnly = 1 << 6,
		Locked = 1 << 7,
		ToggleNoView = 1 << 8,
		LockedContents = 1 << 9,
	}

	[System.Reflection.Obfuscation]
	internal enum PdfAnnotationType
	{
		[PdfEnumName(null)]
		Unknown,

		Text,
		Link,
		FreeText,
		Line,
		Square,
		Circle,
		Polygon,
		PolyLine,
		Highlight,
		Underline,
		Squiggly,
		StrikeOut,
		Stamp,
		Caret,
		Ink,
		Popup,
		FileAttachment,
		Sound,
		Movie,
		Widget,
		Screen,
		PrinterMark,
		TrapNet,
		Watermark,

		[PdfEnumName("3D")]
		ThreeD,

		Redact,
		Projection,
		RichMedia,
		/// <summary>
		/// None and Undefined follow RichMedia, so they hold 29 and 30. None is not 0; the default
		/// value is Unknown.
		/// </summary>
		None,
		Undefined,
	}
}
