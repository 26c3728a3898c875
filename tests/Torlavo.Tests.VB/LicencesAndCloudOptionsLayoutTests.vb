Imports Torlavo.Fonction_LDiag
Imports Torlavo.Param
Imports Torlavo.Virtualisation

''' <summary>
''' The licences' window and the cloud options show each of their controls in the window, apart from the
''' others, where it can be clicked (over a fresh settings folder).
''' </summary>
Public Class LicencesAndCloudOptionsLayoutTests
    Implements IDisposable

    Private ReadOnly dossier As String = Path.Combine(Path.GetTempPath(), "licences_cloud_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Mdl_Parametres.Repertoire_Parametres = Path.Combine(dossier, "Parametres")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(dossier) Then Directory.Delete(dossier, True)
    End Sub

    Private Shared Sub Chacun_a_sa_place(ByVal fenetre As Form)
        Dim controles As List(Of Control) = fenetre.Controls.Cast(Of Control)().ToList()
        For Each c As Control In controles
            Assert.True(fenetre.ClientRectangle.Contains(c.Bounds), c.Name)
            Assert.DoesNotContain(controles, Function(autre) autre IsNot c AndAlso autre.Bounds.IntersectsWith(c.Bounds))
        Next
    End Sub

    <Fact>
    Public Sub La_fenetre_des_licences_montre_ses_boutons_hors_de_la_grille()
        Using principale As New Form
            principale.Show()
            Lancer_GestionLicences(principale)
            Dim licences As Frm_Activation_GestionLicences = Application.OpenForms.OfType(Of Frm_Activation_GestionLicences)().Single()
            Chacun_a_sa_place(licences)
            licences.Close()
        End Using
    End Sub

    <Fact>
    Public Sub Les_options_du_cloud_montrent_chaque_controle_a_sa_place()
        Using options As New Frm_Param_Options
            options.Show()
            Chacun_a_sa_place(options.Options_Synchronisation)
            options.Close()
        End Using
    End Sub
End Class
