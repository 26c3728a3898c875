' Gathers an input dialog's handlers around three private strings: the constructor takes the
' message, title, default text, input type and accumulation flag, and Handles clauses route button
' clicks, grid clicks and the Closing event to the routines below.
Imports VIBlend.Utilities
Imports VIBlend.WinForms.Controls
Imports System.ComponentModel
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Torlavo.Fonction_Communes
Imports Torlavo.Virtualisation.TypeOrientation
Imports Torlavo.Virtualisation.General_Reperage
Imports Torlavo.Virtualisation.Mdl_Messages
Imports Torlavo.Virtualisation.Mdl_Texte
Imports Torlavo.Virtualisation.Mdl_Diplayed_Message
Imports Torlavo.Virtualisation.Menu_organisation_DXF
Namespace Virtualisation
Friend Class Input_Bases
    Private texte_input As String
    Private Chemin_de_sauvegarde As String
    Private __C_type_inputbox As String


    ''' <summary>
    ''' Callers that omit the optional arguments get an empty default message, the input type
    ''' "Commentaires" and Cumuler_commentaires set to True.
    ''' </summary>
    Public Sub New(_Message_a_montrer As String, Titre As String, Optional _message_par_dafaut As String = "", Optional _C_type_inputbox As String = "Commentaires", Optional Cumuler_commentaires As Boolean = True)
    End Sub

    Public Sub Traduction(_Langue As C_Langues_Logiciel.C_Langue_Logiciel)

    End Sub

    Private Sub Charger_config()

    End Sub
    Private Sub Sauver_config()
    End Sub

    Private Sub Btn_Annuler_Click(sender As Object, e As EventArgs) Handles Btn_Annuler.Click
    End Sub

    Private Sub Btn_Valider_Click(sender As Object, e As EventArgs) Handles Btn_Valider.Click
    End Sub

    Private Sub Btn_Sauvegarder_Click(sender As Object, e As EventArgs) Handles Btn_Sauvegarder.Click

    End Sub

    Private Sub Btn_Effacer_Click(sender As Object, e As EventArgs) Handles Btn_Effacer.Click
    End Sub
    ''' <summary>
    ''' Has no Handles clause, so it runs only if attached with AddHandler or called directly.
    ''' </summary>
    Private Sub DataGridView1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs)
    End Sub

    Private Sub DTGV_Bdd_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DTGV_Bdd.CellClick
    End Sub

    ''' <summary>
    ''' WinForms raises CellClick before CellDoubleClick for the same double click, so both handlers
    ''' run, in that order.
    ''' </summary>
    Private Sub DTGV_Bdd_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DTGV_Bdd.CellDoubleClick
    End Sub

    ''' <summary>
    ''' The CancelEventArgs lets this handler veto the close through its Cancel flag.
    ''' </summary>
    Private Sub Input_Bases_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
    End Sub


End Class
End Namespace
