Imports System.Threading
Imports Torlavo.MsOutlook

''' <summary>
''' Part 003's library code (issue 7): the Outlook mail through the Outlook stand-in (stubs/Outlook), whose
''' sent mails land as .eml files in the outbox folder of the setting TORLAVO_BOITE_ENVOI.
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

End Class
