' Warning form shown while Outlook work runs; Traduction sets Label2 to the phrase found under the
' key Microsoft.OutLook.Warning.
Imports Torlavo.Fonction_Communes

Namespace MsOutlook
Partial Class ClassMsOutlookWarning

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub Traduction(_Langue As C_Langues_Logiciel.C_Langue_Logiciel)
        '_______________________TRADUCTION DE LA FORM._________________________________________________________
        Me.Label2.Text = Torlavo.Multilangue.Traduction.RechercherPhrase("Microsoft.OutLook.Warning")
    End Sub
End Class
End Namespace
