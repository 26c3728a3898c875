' The resources of 019: PDF_Erreur, the page put in place of a page that cannot be merged: a blank
' one-page PDF.
Imports System.IO
Imports iTextSharp.text
Imports iTextSharp.text.pdf

Namespace My.Resources
Friend Module Resources
    Friend ReadOnly Property PDF_Erreur() As Byte()
        Get
            Using flux As New MemoryStream()
                Dim document As New Document(PageSize.A4)
                Dim writer As PdfWriter = PdfWriter.GetInstance(document, flux)
                document.Open()
                writer.PageEmpty = False
                document.Close()
                Return flux.ToArray()
            End Using
        End Get
    End Property
End Module
End Namespace
