Namespace Multilangue
''' <summary>
''' The phrase book that ClassMsOutlookWarning asks (Torlavo.Multilangue.Traduction). It holds no
''' phrase: a phrase looked up is empty.
''' </summary>
Friend Class Traduction
    Friend Shared Function RechercherPhrase(ByVal _Cle As String) As String
        Return ""
    End Function
End Class
End Namespace
