Imports Torlavo.Fonction_Communes

Namespace Virtualisation
''' <summary>
''' Dialog for picking the diagnosticians to attach; the combo box is filled from
''' General_Liste_Operateurs.
''' </summary>
Friend Class Frm_RegenerationDPE_SelDiag

    ''' <summary> Variable indiquant si le chargement du formulaire s'est déroulé sans problème </summary>
    Private _noEvents As Boolean

    Friend Formulaire_SelDiag As Frm_RegenerationDPE_SelDiag

    ''' <summary> Variable indiquant si le formulaire a bien été chargé </summary>
    Private _formLoaded As Boolean

    Friend Liste_C_General_Operateurs_General As List(Of C_General_Operateurs_General)
    Private General_Liste_Operateurs As List(Of C_Informations_operateurs)

    Public Sub Traduction(ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel)
        Try
        Catch ex As Exception
        End Try
    End Sub

    Private Sub OnLoadFramePrint(sender As Object, e As EventArgs) Handles MyBase.Load
        ' General_Liste_Operateurs must be set before the form is shown. This handler has no Try,
        ' so For Each over Nothing throws out of Load.
        Me.CenterToScreen()
        ' Clearing first keeps names from doubling when the form is loaded again.
        Me.Cmb_SelectionDiagnostiqueurs.Items.Clear()

        For Each ope In General_Liste_Operateurs
            Me.Cmb_SelectionDiagnostiqueurs.Items.Add(ope.Nom)
        Next

        ' The 1 becomes True, so the all-operators branch runs and _formLoaded is left unset.
        LoadConfig(1)
    End Sub

    Private Sub LoadConfig(Tous_operateurs As Boolean)
        Try
            'si l'on souhaite charger la liste de tous les opérateurs de WEBDAV
            If Tous_operateurs Then

            Else
                '---indique que tous les opérateurs sont à sélectionner
                Btn_ToutAjouter.Checked = True
                _formLoaded = True
            End If
            ' This is reached only if the branch above does not throw.
            _noEvents = True
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub VLabel1_Click(sender As Object, e As EventArgs) Handles VLabel1.Click

    End Sub

    Private Sub VLabel1_DoubleClick(sender As Object, e As EventArgs) Handles VLabel1.DoubleClick
        Try
            'le clique sur ce label permet d'afficher la liste de tous les opérateurs connus
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Actualiser_DTGVFromDatasetOperateur(liste As List(Of C_Informations_operateurs))
        Try
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub Cmb_SelectionDiagnostiqueurs_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_SelectionDiagnostiqueurs.SelectedIndexChanged
        Try
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub DTGV_Operateurs_Bdd_CellContentClick(sender As Object, e As DataGridViewCellEventArgs)
    End Sub

    Private Sub DTGV_Operateurs_Bdd_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DTGV_Operateurs_Bdd.CellClick

    End Sub

    Private Sub Btn_ToutAjouter_Click(sender As Object, e As EventArgs) Handles Btn_ToutAjouter.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            'ajout dans le dataset de la sélection en cours
        For Each ope In General_Liste_Operateurs
                'si l'opérateur est déjà lié, il ne vassera pas . le nom est la clé primaire
            Ajouter_Operateurs(ope, 0)
        Next
        Me.Cursor = Cursors.Default

    Catch ex As Exception
        Me.Cursor = Cursors.Default
        MsgBox(ex.Message)
    End Try

    End Sub

    ''' <summary>
    ''' Returns True on success and False on any exception (the 0 becomes False), so callers never
    ''' get an exception from it.
    ''' </summary>
    Private Function Ajouter_Operateurs(ByVal Operateur As C_Informations_operateurs, ByVal avertir_si_erreur As Boolean) As Boolean
        Try

            Return True
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Private Sub Btn_Valider_Click(sender As Object, e As EventArgs)

    End Sub

End Class
End Namespace
