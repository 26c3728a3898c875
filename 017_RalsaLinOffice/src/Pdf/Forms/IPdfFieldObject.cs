/*
 * Describes a form field node through its settable owning collection, its partial name, its
 * terminal flag and its backing dictionary.
 */
using RalsaLin.Office.Pdf.Objects;

#pragma warning disable

namespace RalsaLin.Office.Pdf.Forms
{
	internal interface IPdfFieldObject
	{
		PdfFieldObjectCollection ParentCollection { get; set; }
		string PartialName { get; }
		bool IsTerminal { get; }

		PdfDictionary Dictionary { get; }
	}
}

#pragma warning restore
