' Pairs refPieces with Nom for the shared list in Liste_Elec_commentaires_choix; the empty
' constructor leaves both Nothing.
Namespace Virtualisation
Class C_Elec_commentaires_choix
    Public Sub New()

    End Sub
    Public Sub New(__refPieces As String, __Nom As String)
        refPieces = __refPieces
        Nom = __Nom

    End Sub

    Public Property refPieces As String
    Public Property Nom As String
End Class
End Namespace
