Imports System.ComponentModel

Namespace Fonction_LDiag
Partial Friend Class Frm_Invisible
    Private _Option_fermer_logiciel As Boolean
    Public Sub New(ByVal Nom_fenetre As String, ByVal Option_fermer_logiciel As Boolean)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        'commandes sur la fenêtre
        _Option_fermer_logiciel = Option_fermer_logiciel

        'Ajouter le titre à la fenêtre
        Me.Label1.Text = Nom_fenetre

    End Sub

    Private Sub Frm_Invisible_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Fenetre invisible
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub Frm_Invisible_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing

        'Lancer le traitement de SORTIE de formulaire
        If Me._Option_fermer_logiciel Then
            'Afficher le listing client
            Frm_ACCUEIL.Show()
        Else
            'on ne demande la confirmation
            e.Cancel = False
        End If

    End Sub
End Class
End Namespace
