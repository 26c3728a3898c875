Imports System.Threading
Imports Torlavo.MsOutlook
Imports Torlavo.Param
Imports Torlavo.Virtualisation

''' <summary>
''' Part 003's library code (issue 7): the settings screens, and the Outlook mail through the Outlook stand-in
''' (stubs/Outlook), whose sent mails land as .eml files in the outbox folder of the setting TORLAVO_BOITE_ENVOI.
''' </summary>
Public Class Issue07Tests
    Implements IDisposable

    Private ReadOnly dossier As String = Path.Combine(Path.GetTempPath(), "issue07_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(dossier)
        Environment.SetEnvironmentVariable("TORLAVO_BOITE_ENVOI", Path.Combine(dossier, "envoi"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(dossier, True)
    End Sub

    <Fact>
    Public Sub Un_mail_part_par_Outlook_avec_sa_piece_jointe()
        Dim rapport As String = Path.Combine(dossier, "rapport.pdf")
        File.WriteAllText(rapport, "%PDF-1.4 rapport")
        Dim mail As New ClassEmail("client@example.org", "Rapport de repérage", "Veuillez trouver le rapport ci-joint.", New List(Of String) From {rapport}, 1)
        mail.Envoi()
        Dim eml As String = File.ReadAllText(Directory.GetFiles(Path.Combine(dossier, "envoi"), "*.eml").Single())
        Assert.Contains("To: client@example.org", eml)
        Assert.Contains("rapport.pdf", eml)
    End Sub

    <Fact>
    Public Sub Les_ecrans_de_parametres_montrent_la_fiche_et_enregistrent_ce_qui_change()
        Dim labo As New C_Donnees_Labo_Amiante With {.nom = "Labo Est", .COFRAQ = "1-2345", .adresse = "3 rue des Lilas", .CP_VILLE = "67000 Strasbourg"}
        Using ecran As New FrameParam_LaboAmiante(labo)
            ecran.Show()
            Assert.Equal("1-2345", ecran.Txt_BD_Labo_Amiante_CofraqSiret.Text)
            ecran.Txt_BD_Labo_Amiante_Adresse.Text = "5 rue des Roses"
            ecran.Btn_Valider.PerformClick()
            Assert.Equal("5 rue des Roses", labo.adresse)
            Assert.Equal("Labo Est", labo.nom)
        End Using

        Dim appareil As New C_Donnees_Appareils_CREP With {.nom = "XRF 1", .num_serie = "S-77"}
        Dim ecran_appareil As New FrameParam_Appareil_Plomb(appareil)
        ecran_appareil.Show()
        Assert.Equal("S-77", ecran_appareil.Txt_BD_Appareil_NumSerie.Text)
        ecran_appareil.Txt_BD_Appareil_Etalon.Text = "E-9"
        ecran_appareil.Btn_Valider_et_fermer.PerformClick()
        Assert.Equal("E-9", appareil.Etalon)
        Assert.True(ecran_appareil.IsDisposed)
    End Sub

End Class
