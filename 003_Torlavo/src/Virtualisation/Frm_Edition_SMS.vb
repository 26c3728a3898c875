' Dialog for editing a message body: validating copies the text box into Valeur_Body and returns
' OK, while cancelling returns Cancel, so a caller should read Valeur_Body only after an OK
' result.
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.SQLite

Namespace Virtualisation
Friend Class Frm_Edition_SMS

    ''' <summary>
    ''' Holds the last validated text; cancelling leaves it unchanged, so a previous value survives
    ''' a cancelled edit.
    ''' </summary>
    Public Valeur_Body As String

    Public Sub Traduction(_Langue As Global.Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel)

    End Sub

    Private Sub Frm_Modif_presta_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Btn_Valider_Click(sender As Object, e As EventArgs) Handles Btn_Valider.Click
        Valeur_Body = txt_Body.Text


        Me.DialogResult = Windows.Forms.DialogResult.OK

        Me.Hide()
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Btn_Annuler_Click(sender As Object, e As EventArgs) Handles Btn_Annuler.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub DtgvChamps_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
    End Sub

End Class
End Namespace
