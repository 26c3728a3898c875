' A Windows form whose controls come from its designer part through InitializeComponent, opened
' with a folder object and a Rensanor identifier that it keeps in private fields. Its handlers are
' attached with Handles clauses to the form's Load and FormClosing events, to three buttons and to
' the DTGV_Contacts grid.
Imports System.Windows.Forms
Imports Torlavo.Fonction_Communes
Imports System.Drawing.Drawing2D
Imports System.Collections.Generic
Imports Torlavo.InformatiqueWindows
Imports Torlavo.Virtualisation

Namespace Virtualisation
Partial Class Input_Ajouter_Contact_RENSANOR_V2
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Public and not created here, so it stays Nothing until a caller assigns a list.
    ''' </summary>
    Public liste_e_mails_a_envoyer_occasionnel As List(Of String)
    Dim _C__Dossier As C__Dossier
    Dim _Txt_Id_Rensanor As String
    ''' <summary>
    ''' __Txt_Id_Rensanor is ByRef but is only copied into a field. Later changes to _Txt_Id_Rensanor
    ''' never reach the caller's variable.
    ''' </summary>
    Sub New(__C__Dossier As C__Dossier, ByRef __Txt_Id_Rensanor As String)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        Me._C__Dossier = __C__Dossier
        Me._Txt_Id_Rensanor = __Txt_Id_Rensanor
        ' Must follow InitializeComponent, which creates the label; hiding it here keeps the
        ' loading message off screen when the form first shows.
        Me.Lbl_Chargement_en_cours.Visible = False
    End Sub

    Sub Traduction(_Langue As C_Langues_Logiciel.C_Langue_Logiciel)


    End Sub

    Private Sub Charger_Formulaire()

    End Sub
    Private Sub Input_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

    End Sub


    Private Sub DTGV_Modeles_Admin_CellContentClick(sender As Object, e As DataGridViewCellEventArgs)

    End Sub

    ''' <summary>
    ''' Despite its name, its Handles clause ties it to clicks on DTGV_Contacts, as with the
    ''' MouseClick and KeyUp handlers below.
    ''' </summary>
    Private Sub DtgvPiecesDescripM1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DTGV_Contacts.CellClick


    End Sub


    Private Sub DtgvPiecesDescripM1_MouseClick(sender As Object, e As MouseEventArgs) Handles DTGV_Contacts.MouseClick

    End Sub

    Private Sub DtgvPiecesDescripM1_KeyUp(sender As Object, e As KeyEventArgs) Handles DTGV_Contacts.KeyUp

    End Sub

    Private Sub Btn_checked_all_Click(sender As Object, e As EventArgs) Handles Btn_checked_all.Click

    End Sub

    Private Sub Btn_checked_none_Click(sender As Object, e As EventArgs) Handles Btn_checked_none.Click

    End Sub

    Private Sub Btn_selectionner_Click(sender As Object, e As EventArgs) Handles Btn_selectionner.Click

    End Sub

    Private Sub Input_texte_Liste_of_String_in_DTGV_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
End Namespace
