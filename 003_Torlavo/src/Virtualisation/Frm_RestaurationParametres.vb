' Part of a form class whose Load handler reports any exception through AfficherErreur with the
' form's name and "_Load". One click handler hands its work to a parameterless delegate run on the
' form's thread.
Imports System.Windows.Forms
Imports VIBlend.WinForms.Controls
Imports Torlavo.Fonction_Communes
Imports Torlavo.Ressources_Logiciel
Imports Torlavo.Virtualisation.C_Frame_Ressource_Lecteur
Imports Newtonsoft.Json

Namespace Virtualisation
Partial Class Frm_RestaurationParametres
    Public Sub Traduction(ByVal _Langue As Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel)

    End Sub
    Private Sub LanceurFenetre_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try

        Catch ex As Exception

            AfficherErreur(ex, Me.Name, "_Load")

        End Try

    End Sub
    Private Sub BtnActuPDFFinal_Click(sender As Object, e As EventArgs)

        ' Invoke runs BtnActuPDFFinal__Click synchronously on the thread owning the form's handle,
        ' so the body may touch controls even when raised from another thread; it throws if the
        ' handle does not exist yet.
        Me.Invoke(New BtnActuPDFFinal_Click_Invoker(AddressOf BtnActuPDFFinal__Click))

    End Sub
    Delegate Sub BtnActuPDFFinal_Click_Invoker()
    Private Sub BtnActuPDFFinal__Click()

    End Sub
    Private Sub Btn_Importer_Click(sender As Object, e As EventArgs)

    End Sub
End Class
End Namespace
