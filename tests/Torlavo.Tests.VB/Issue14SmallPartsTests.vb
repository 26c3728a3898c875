Imports System.Data
Imports Torlavo.ExportExcelCalc

''' <summary>
''' Issue 14's small parts, each job through the part's own code, in a fresh folder per test: 015's
''' spreadsheet export and load.
''' </summary>
Public Class Issue14SmallPartsTests
    Implements IDisposable

    Private ReadOnly racine As String = Path.Combine(Path.GetTempPath(), "petites_parties_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(racine)
    End Sub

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

End Class
