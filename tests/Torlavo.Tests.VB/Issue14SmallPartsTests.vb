Imports System.Data
Imports iTextSharp.text.pdf
Imports Torlavo.ExportExcelCalc
Imports Torlavo.PDF

''' <summary>
''' Issue 14's small parts, each job through the part's own code, in a fresh folder per test: 015's
''' spreadsheet export and load, 019's PDF tools.
''' </summary>
Public Class Issue14SmallPartsTests
    Implements IDisposable

    Private ReadOnly racine As String = Path.Combine(Path.GetTempPath(), "petites_parties_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(racine)
    End Sub

    ' The key that Pdf_Traitement's callers hand to Open_pdf and Nb_Pages_dans_PDF (the class names it).
    Private Const ClefPdf As String = "sdfs654fze541z635ef46z5f13sd2fd"

    ' A one-page PDF of the size given, made by 019 from a picture.
    Private Function Pdf(ByVal nom As String, ByVal largeur As Integer, ByVal hauteur As Integer) As String
        Dim png As String = Path.Combine(racine, nom & ".png")
        Using image As New System.Drawing.Bitmap(largeur, hauteur)
            image.Save(png, System.Drawing.Imaging.ImageFormat.Png)
        End Using
        Dim chemin As String = Path.Combine(racine, nom & ".pdf")
        Call New Pdf_Traitement().ConvertImageToPDF(png, chemin)
        Return chemin
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(racine, True)
    End Sub

    <Fact>
    Public Sub Table_exported_to_xlsx_is_read_back()
        Dim dt As New DataTable("Contacts")
        dt.Columns.Add("nom_societe")
        dt.Columns.Add("ville_client")
        dt.Rows.Add("Dupont SARL", "Lyon")
        dt.Rows.Add("Martin", "Nantes")
        Dim ds As New DataSet()
        ds.Tables.Add(dt)
        Dim chemin As String = Path.Combine(racine, "contacts.xlsx")

        Mdl_Fonctions_Excel.Sauver_fichier_Excel_tr(chemin, ds, True, Type_Operation_Apres_export.Ne_rien_faire)
        Dim lu As DataTable = Mdl_Fonctions_Excel.Charger_fichier_Excel_tr(chemin, 1, 1, True)

        Assert.Equal({"nom_societe", "ville_client"}, lu.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
        Assert.Equal({"Dupont SARL|Lyon", "Martin|Nantes"}, lu.Rows.Cast(Of DataRow).Select(Function(r) r(0) & "|" & r(1)))
    End Sub

    <Fact>
    Public Sub Two_pdfs_are_merged_then_one_is_watermarked_and_protected()
        Dim fusion As String = Path.Combine(racine, "fusion.pdf")
        Assert.True(New Pdf_Traitement().MergePdfFilesWithBookmarks({Pdf("a", 100, 200), Pdf("b", 300, 400)}, fusion))
        Dim lu As New PdfReader(fusion)
        Assert.Equal({200.0F, 400.0F}, {lu.GetPageSize(1).Height, lu.GetPageSize(2).Height})
        lu.Close()

        Dim marque As String = Path.Combine(racine, "marque.pdf")
        Dim traitement As New Pdf_Traitement()
        traitement.Open_pdf(fusion, "", ClefPdf)
        traitement.AddWatermarkText({"COPIE"})
        traitement.Fin_Edition(marque)
        Pdf_Manipulation.ProtectPDF(marque, "lecteur", "auteur", True, True)

        Assert.Throws(Of BadPasswordException)(Function() New PdfReader(marque))
        lu = New PdfReader(marque, System.Text.Encoding.ASCII.GetBytes("lecteur"))
        Assert.Equal(2, lu.NumberOfPages)
        Assert.Contains("(COPIE)", System.Text.Encoding.ASCII.GetString(lu.GetPageContent(2)))
        lu.Close()
    End Sub

    <Fact>
    Public Sub Protection_forbids_printing_only_when_asked()
        Dim imprimable As String = Pdf("imprimable", 50, 50), non_imprimable As String = Pdf("non_imprimable", 50, 50)
        Pdf_Manipulation.ProtectPDF(imprimable, "", "auteur", True, False)
        Pdf_Manipulation.ProtectPDF(non_imprimable, "", "auteur", False, True)

        Dim droits = Function(chemin As String)
                         Dim lu As New PdfReader(chemin, System.Text.Encoding.ASCII.GetBytes("auteur"))
                         lu.Close()
                         Return lu.Permissions And PdfWriter.ALLOW_PRINTING
                     End Function
        Assert.Equal(PdfWriter.ALLOW_PRINTING, droits(imprimable))
        Assert.Equal(0, droits(non_imprimable))
    End Sub

    <Fact>
    Public Sub Pdf_opened_without_the_callers_key_is_left_alone_and_one_file_merges_as_a_copy()
        Dim source As String = Pdf("source", 50, 80)
        Dim traitement As New Pdf_Traitement()
        traitement.Open_pdf(source, "", "autre clef")
        Assert.Equal({source, Path.Combine(racine, "source.png")}, Directory.GetFiles(racine).OrderByDescending(Function(f) f.EndsWith(".pdf")))

        Dim copie As String = Path.Combine(racine, "copie.pdf")
        Assert.True(traitement.MergePdfFilesWithBookmarks({source}, copie))
        Assert.Equal(File.ReadAllBytes(source), File.ReadAllBytes(copie))
    End Sub

End Class
