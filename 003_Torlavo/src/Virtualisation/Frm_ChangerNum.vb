' Dialog for entering a new dossier number. The constructor keeps the dossier's ID and current
' number. The current-number button copies that number into tbNum. OK copies tbNum's text into
' Temp_var_pour_changement_num_dossier for the caller to read.
Imports Torlavo.Fonction_Communes.C_Langues_Logiciel

Namespace Virtualisation
Partial Friend Class Frm_ChangerNum
    Private _Dossier_ID As String
    Private _Dossier_NDossier As String

    Public Sub New(ByVal __Dossier_ID As String, ByVal __Dossier_NDossier As String)
        _Dossier_ID = __Dossier_ID
        _Dossier_NDossier = __Dossier_NDossier
        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        LoadResources()

    End Sub
    ''' <summary>
    ''' Set only when OK is clicked, so it stays Nothing if the dialog is closed any other way.
    ''' </summary>
    Public Temp_var_pour_changement_num_dossier As String

    Public Sub Traduction(_Langue As C_Langue_Logiciel)


    End Sub


    Private Sub LoadResources()


    End Sub


    Private Sub btn_num_actuel_Click(sender As Object, e As EventArgs) Handles btn_num_actuel.Click
        ' Restores the number passed to the constructor, letting the user start from the existing
        ' value.
        tbNum.Text = _Dossier_NDossier
    End Sub

    Private Sub btnGenererNum_Click(sender As Object, e As EventArgs) Handles btnGenererNum.Click
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Temp_var_pour_changement_num_dossier = tbNum.Text
        Me.Close()
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub OnLoadFramePasswordPrompt(sender As Object, e As EventArgs)
    End Sub

    Private Sub OnKeyUpTextBox1(sender As Object, e As KeyEventArgs)
    End Sub
End Class
End Namespace
