/*
 * Describes an object attached to a file's object collection, with its source, a root flag, and
 * stream data that can be saved or invalidated.
 */
using System.IO;
using RalsaLin.Office.Pdf.Objects.IO;

#pragma warning disable
namespace RalsaLin.Office.Pdf.Objects
{
	internal interface IPdfAttachedObject
	{
		PdfBasicCollection Source { get; }
		bool IsRoot { get; }
		PdfFileObjectCollection FileObjects { get; }

		bool IsStreamDataChanged { get; }

		void SaveStreamData( Stream stream );
		void InvalidateStreamData();
	}
}
#pragma warning restore
