' Test-case form that shows the DTGV_CasTest grid, built by initialiser_grille from four lists
' held by MDI_Parent_Bases. The grid is rebuilt on load and whenever one of the four checkboxes is
' clicked. Each rebuild first appends one sample entry to every list, so the lists keep equal
' lengths and grow with each refresh. Double-clicking a cell logs the DTGV_CasTest_indice value of
' that row. The ADEME error button hands control to Gestion_PDF.Browse_Pdf_files.
Imports System.Windows.Forms
Namespace Virtualisation

Partial Class Frm_DPE_CasTest

    Friend resultat As System.Windows.Forms.DialogResult
    Dim Timer_Gestion_ADEME_running As Boolean
    Dim Timer_1_seconde_en_cours As Boolean
    Dim titre_bouton_Btn_Lancer_synchro_dossier As String
    Dim timout_bouton_Btn_Lancer_synchro_dossier As Integer
    ''' <summary>
    ''' The grid is filled first. Header visual styles are then switched off, so the header cell
    ''' styles set on the grid are drawn instead of the system theme.
    ''' </summary>
    Private Sub Frame00CasTest_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call Actualiser_DTGV_CasTest()

        DTGV_CasTest.EnableHeadersVisualStyles = False
    End Sub

    Private Sub DTGVPonts_thermiques_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DTGV_CasTest.CellContentClick

    End Sub

    Private Sub DTGVPonts_thermiques_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DTGV_CasTest.CellDoubleClick
        Dim Critere_lecture As String

        ' A click on a column header gives RowIndex -1, and a click on a row header gives
        ' ColumnIndex -1. Both are ignored so the indexed lookups below stay in range.
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then
            Exit Sub
        End If

        ' Makes the double-clicked cell the current cell, so the selection matches the row whose
        ' index gets logged.
        DTGV_CasTest.CurrentCell = DTGV_CasTest.Rows(e.RowIndex).Cells(e.ColumnIndex)

        Critere_lecture = DTGV_CasTest.Item("DTGV_CasTest_indice", e.RowIndex).Value

        LogHelper.LogInfo("référence composant : " & Critere_lecture)

    End Sub

    ''' <summary>
    ''' This is wired to MouseClick rather than CheckedChanged, so only a mouse click refreshes the
    ''' grid; toggling the box with the keyboard does not.
    ''' </summary>
    Private Sub ChkAutoEvalEnveloppe_MouseClick(sender As Object, e As MouseEventArgs) Handles ChkAutoEvalEnveloppe.MouseClick
        Call Actualiser_DTGV_CasTest()
    End Sub

    Private Sub ChkAutoevaluation_MouseClick(sender As Object, e As MouseEventArgs) Handles ChkAutoevaluation.MouseClick
        Call Actualiser_DTGV_CasTest()
    End Sub

    Private Sub ChkValidationFinale_MouseClick(sender As Object, e As MouseEventArgs) Handles ChkValidationFinale.MouseClick
        Call Actualiser_DTGV_CasTest()
    End Sub

    Private Sub ChkCasPerso_MouseClick(sender As Object, e As MouseEventArgs) Handles ChkCasPerso.MouseClick
        Call Actualiser_DTGV_CasTest()
    End Sub
    Private Sub Actualiser_DTGV_CasTest()

        ' One entry is appended to each of the four lists, which keeps them equal in length before
        ' the grid is rebuilt from them.
        MDI_Parent_Bases.DTGV_CasTest_Type.Add("test Type")
        MDI_Parent_Bases.DTGV_CasTest_Nom.Add("Valeur 01")
        MDI_Parent_Bases.DTGV_CasTest_Description.Add("test Description")
        MDI_Parent_Bases.DTGV_CasTest_Conso.Add("test conso")

        Call initialiser_grille(DTGV_CasTest)

    End Sub
    Private Sub Btn_Supprimer_logs_Click(sender As Object, e As EventArgs) Handles Btn_Supprimer_logs.Click

        MDI_Parent_Bases.DTGV_CasTest_Type.Add("test Type")
        MDI_Parent_Bases.DTGV_CasTest_Type.Item(1) = "nouvelle valeur"
        MsgBox("essai")

    End Sub

    Private Sub BtnValider_Click(sender As Object, e As EventArgs) Handles BtnValider.Click

    End Sub

    Private Sub Btn_Erreur_ADEME_Click(sender As Object, e As EventArgs) Handles Btn_Erreur_ADEME.Click
        Call Gestion_PDF.Browse_Pdf_files()

    End Sub

    Private Sub Timer_Gestion_ADEME_Tick(sender As Object, e As EventArgs) Handles Timer_Gestion_ADEME.Tick

    End Sub
    Private Sub Lancement_Erreur_ADEME()

    End Sub

End Class
End Namespace
