Namespace Multilangue
''' <summary>
''' Written here: the phrase book that ClassMsOutlookWarning asks (Torlavo.Multilangue.Traduction), declared
''' nowhere in the parts. No phrase of it ships with the sources: a phrase looked up is empty.
''' </summary>
Friend Class Traduction
    Friend Shared Function RechercherPhrase(ByVal _Cle As String) As String
        Return ""
    End Function
End Class
End Namespace
