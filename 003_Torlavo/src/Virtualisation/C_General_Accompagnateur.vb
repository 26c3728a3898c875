' Record pairing a reference key, refPieces, with a display name; the two-argument constructor
' takes the reference first, which Liste_General_Accompagnateur relies on.
Namespace Virtualisation
Class C_General_Accompagnateur

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Constructeur à 2 paramètres
    ''' </summary>
    ''' <param name="__Nom">Nom</param>
    Public Sub New(ByVal __refPieces As String, ByVal __Nom As String)

        refPieces = __refPieces
        Nom = __Nom

    End Sub

    Public Property refPieces As String
    Public Property Nom As String

End Class
End Namespace
