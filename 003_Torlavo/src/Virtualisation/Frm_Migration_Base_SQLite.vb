' Migration dialog for an SQLite database; the constructor receives the database path and builds
' the designer controls.
Imports Torlavo.Fonction_Communes.C_Langues_Logiciel

Namespace Virtualisation
Partial Friend Class Frm_Migration_Base_SQLite


    Public Sub New(ByVal _chemin_database As String)
        InitializeComponent()


    End Sub

    Public Sub Traduction(_Langue As C_Langue_Logiciel)


    End Sub

    Private Sub Frm_Patienter_Load(sender As Object, e As EventArgs)


    End Sub

End Class
End Namespace
