' Sets up a PERVAL local form and handles its two buttons. On load it hides the retrieve button,
' passes itself to the shared By_PERVAL_L_Form object to bring up installation data, then applies
' LoadConfig. The validate button saves the form under the key "PVLlocal". The retrieve button is
' refused while _modePdfBibli is set and otherwise calls Generer_PDF.
Imports VIBlend.Utilities
Imports VIBlend.WinForms.Controls
Imports System.Windows.Forms
Imports Torlavo.Fonction_Communes
Imports System.Runtime.InteropServices
Public Class FramePERVALLocalA
    Dim _noEvents As Boolean
    Dim _formLoaded As Boolean
    Private MenuPriveList_Actualiser_Modele As ContextMenuStrip

    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le concepteur.
        InitializeComponent()

        'Ajoutez une initialisation quelconque après l'appel InitializeComponent().

    End Sub

    Private Sub OnLoadFramePrint(sender As Object, e As EventArgs) Handles Me.Load


        Btn_PERVAL_L_Recuperer.Visible = False


        Dim pprintPerthuisbis As Torlavo.mDescr.Class_PERVAL_L

        pprintPerthuisbis = By_PERVAL_L_Form
        ' _formLoaded becomes True only after this call and LoadConfig have both returned.
        pprintPerthuisbis.PERVAL_L_Remonte_Donnees_Installations(Me)

        Call LoadConfig()
        _formLoaded = True

    End Sub


    Private Sub LoadConfig()
        ' This only ever hides the button and never shows it, so after the load handler it stays
        ' hidden. VB's Or evaluates both operands.
        If Not OptionForm.chk_PrintBibli_CreerFicSauvePdf.Checked _
            Or _modePdfBibli = True Then Btn_PERVAL_L_Recuperer.Visible = False

    End Sub
    Private Sub Btn_ListeDechet_Impression_Click(sender As Object, e As Windows.Forms.MouseEventArgs)

    End Sub

    Private Sub menupriveclickList__Actualiser_Filtre(sender As Object, e As ToolStripItemClickedEventArgs)

    End Sub


    Private Sub Btn_PERVAL_M_Valider_Click(sender As Object, e As EventArgs) Handles Btn_PERVAL_L_Valider.Click
        ' The form and the "PVLlocal" key are handed to the shared save routine.
        Sauver_Donnees_PERVAL(Me, "PVLlocal")
    End Sub

    Private Sub Generer_PDF()

    End Sub

    Private Sub Btn_PERVAL_L_Recuperer_Click(sender As Object, e As EventArgs) Handles Btn_PERVAL_L_Recuperer.Click

        ' This guard means Generer_PDF runs only while _modePdfBibli is False.
        If _modePdfBibli = True Then
            MsgBox("L'option de récupération du fichier n'est accessible qu'en cliquant sur ""Sauvegarder les éléments dans Torlavo RT"" ", vbExclamation, "Opération non autorisée !")
            Exit Sub
        End If
        Call Generer_PDF()

    End Sub

End Class
