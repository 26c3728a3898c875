' Form whose load adds one fixed sample row through the shared Insert_Ligne_Performance and then
' binds its grid to what Print_Mem_Performance returns, and whose closing calls
' Efface_Performance; its first button shows what the shared Extraire_parie_1_champ returns for a
' sample string.
Imports System.Data.SqlClient
Imports GemBox.Spreadsheet

Namespace Fonction_Communes
Friend Class Frm_Performance

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim str As String
        ' Calls the shared module's function, not this class's method of the same name; the input
        ' ends in three empty fields, so the message shows how trailing separators are handled.
        str = Torlavo.Fonctions_Communes.Extraire_parie_1_champ("toto;tata;titi;;;", ";")
        MessageBox.Show(str)
    End Sub

    Public Function Extraire_parie_1_champ(Str As String, separateur As String) As String


    End Function

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click

    End Sub

    Private Sub Btn_Excel_Click(sender As Object, e As EventArgs) Handles Btn_Excel.Click

    End Sub

    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick

    End Sub


    Private Sub DataGridView1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick

    End Sub

    Private Sub Frm_Performance_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        'fermeture du formulaire
        Torlavo.Fonctions_Communes.Efface_Performance()
    End Sub

    Private Sub Frm_Performance_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim row As String()
        row = New String() {"toto", "1", "55.5s", "55", "55", "55"}
        ' Inserting before the binding below means the grid is given data that already includes
        ' this row.
        Torlavo.Fonctions_Communes.Insert_Ligne_Performance(row)

        DataGridView1.DataSource = Torlavo.Fonctions_Communes.Print_Mem_Performance


    End Sub

End Class
End Namespace
