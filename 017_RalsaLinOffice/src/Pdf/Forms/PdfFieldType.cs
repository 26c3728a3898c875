/*
 * Enumerates the kinds of form field, separating check boxes and radio buttons from plain buttons
 * and separating list boxes from drop-downs.
 */
using System.Diagnostics.CodeAnalysis;
using JetBrains.Annotations;

#pragma warning disable

namespace RalsaLin.Office.Pdf.Forms
{
	internal enum PdfFieldType
	{
		Unknown,
		Button,
		[ UsedImplicitly ]
		CheckBox,
		[ UsedImplicitly ]
		RadioButton,
		Text,
		[ UsedImplicitly ]
		ListBox,
		[ UsedImplicitly ]
		Dropdown,
		[ UsedImplicitly ]
		Signature
	}
}
#pragma warning restore
