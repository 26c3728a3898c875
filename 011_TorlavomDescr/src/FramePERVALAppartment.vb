' Fills this form on load and, when the validate button is clicked, passes it back, each time
' handing the form itself and the key "PVAappartement" to Remonte_Donnees_PERVAL or
' Sauver_Donnees_PERVAL.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports VIBlend.WinForms.Controls

Partial Public Class FramePERVALAppartment

    Dim _noEvents As Boolean
    Dim _formLoaded As Boolean

#Region "Init et OnLoad"

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Load fires after the constructor's InitializeComponent, so every control exists before
    ''' LoadConfig hands the form over.
    ''' </summary>
    Private Sub OnLoadFramePrint(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadConfig()
    End Sub

#End Region

#Region "Méthodes"

    ''' <summary>
    ''' Passes the whole form rather than single values, along with the key "PVAappartement".
    ''' </summary>
    Private Sub LoadConfig()
        Remonte_Donnees_PERVAL(Me, "PVAappartement")
    End Sub

#End Region

#Region "Impression"

    Private Sub Btn_ListeDechet_Impression_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

#End Region

#Region "TOOLBAR"

    Dim MenuPriveList_Actualiser_Modele As ContextMenuStrip

    Private Sub menupriveclickList__Actualiser_Filtre(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)

    End Sub

#End Region

#Region "Sélectionner Modèle d'email"

    Private Sub Btn_PERVAL_A_Valider_Click(sender As Object, e As EventArgs) Handles Btn_PERVAL_A_Valider.Click
        ' Uses the same form and key as LoadConfig, so a change to the key string belongs in both
        ' places.
        Sauver_Donnees_PERVAL(Me, "PVAappartement")
    End Sub

    Private Sub Generer_PDF()

    End Sub

    Private Sub Btn_PERVAL_A_Recuperer_Click(sender As Object, e As EventArgs) Handles Btn_PERVAL_A_Recuperer.Click

    End Sub

#End Region

End Class
