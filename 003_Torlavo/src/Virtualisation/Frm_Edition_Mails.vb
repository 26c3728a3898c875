' Dialog for editing a mail subject and body. Each text box records itself when entered, and
' clicking a grid row inserts that row's tag at the caret of the box entered last. Validate copies
' both texts into the public fields and Cancel blanks them; both only hide the form, so the caller
' reads the fields afterwards.
Imports System
Imports System.ComponentModel

Namespace Virtualisation
Friend Class Frm_Edition_Mails
    Public Valeur_Sujet As String
    Public Valeur_Body As String

    ' Last text box that had focus, so a grid click can still insert into it.
    Private Dernier_Texte As Object = Nothing

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub


    Public Sub Traduction(ByVal _Langue As Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel)
    End Sub


    Private Sub Frm_Modif_presta_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Btn_Valider_Click(sender As Object, e As EventArgs) Handles Btn_Valider.Click
        Valeur_Sujet = txt_Sujet.Text
        Valeur_Body = txt_Body.Text

        ' Hide rather than Close keeps the instance alive, so the caller can still read both
        ' fields.
        Me.Hide()
    End Sub

    Private Sub Btn_Annuler_Click(sender As Object, e As EventArgs) Handles Btn_Annuler.Click
        Valeur_Sujet = ""
        Valeur_Body = ""
        Me.Hide()
    End Sub

    Private Sub txt_Texte_Enter(sender As Object, e As EventArgs) Handles txt_Sujet.Enter, txt_Body.Enter
        Dernier_Texte = sender
    End Sub

    Private Sub DtgvChamps_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DtgvChamps.CellClick
        ' Header clicks report RowIndex -1, which would fail the row lookup.
        If e.RowIndex < 0 Then Exit Sub

        ' Clicking the grid takes focus from the text boxes, so the remembered box decides where
        ' the tag goes.
        If txt_Sujet.Focused = True OrElse Dernier_Texte Is txt_Sujet Then
            ' SelectedText replaces any selection, or inserts at the caret when nothing is
            ' selected.
            txt_Sujet.SelectedText = DtgvChamps.Rows(e.RowIndex).Cells(DtgvChamps_Balise.Index).Value

        ElseIf txt_Body.Focused = True OrElse Dernier_Texte Is txt_Body Then
            txt_Body.SelectedText = DtgvChamps.Rows(e.RowIndex).Cells(DtgvChamps_Balise.Index).Value
        End If
    End Sub
End Class
End Namespace
