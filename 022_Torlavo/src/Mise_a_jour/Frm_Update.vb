' Windows form class for the update window. Its load, closing, timer and checkbox handlers have
' empty bodies, and only the install button click has a body, which passes the work on to
' ButtonInstaller__Click. It also declares an integer wait duration and a public Boolean that
' other code can set or read.
Imports Torlavo.Autres_Fonctions
Imports Torlavo.Mise_a_jour.Mdl_Update_Main
Imports Torlavo.Fonction_Communes
Imports Torlavo.Fonction_Communes.Gestion_des_fichiers

Namespace Torlavo.Mise_a_jour
Friend Class Frm_Update
    Private _duree_attente_avant_validation As Integer
    Public NP_Quitter_le_logiciel As Boolean


    Public Sub Traduction(ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel)

    End Sub


    Private Sub FrameMainLoad(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

    End Sub


    Private Sub CheckBoxChanged(ByVal sender As Object, ByVal e As EventArgs)

    End Sub


    Private Sub ButtonInstaller_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonInstaller.Click
        ' BeginInvoke queues the call and returns at once, so ButtonInstaller__Click runs on the
        ' UI thread only after this click handler has finished.
        BeginInvoke(New MethodInvoker(AddressOf ButtonInstaller__Click))
    End Sub

    Private Sub ButtonInstaller__Click()

    End Sub


    ''' <summary>
    ''' Declared Shared, so it cannot use instance members and reaches the closing form only through
    ''' sender.
    ''' </summary>
    Private Shared Sub FrameMainFormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) _
        Handles Me.FormClosing

    End Sub

    Private Sub FrameMainFormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    Private Sub Timer_installation_Tick(ByVal sender As Object, ByVal e As EventArgs) _
        Handles Timer_installation.Tick

    End Sub

    Private Sub CheckBoxModeles_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) _
    Handles CheckBoxModeles.CheckedChanged

    End Sub

    Private Sub CheckBoxModeles_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) _
        Handles CheckBoxModeles.MouseUp

    End Sub


End Class
End Namespace
