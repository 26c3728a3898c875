' Record pairing a Reference key with a category name, NomType; the constructor takes the
' reference first, and Liste_General_Cathegories_habitation supplies both values uppercased.
Namespace Virtualisation
Class C_General_Cathegories_habitation


    Public Sub New()

    End Sub

    ''' <summary>
    ''' Constructeur à 2 paramètres
    ''' </summary>
    ''' <param name="__NomType">Nom</param>
    Public Sub New(ByVal __Reference As String, ByVal __NomType As String)

        Reference = __Reference
        NomType = __NomType

    End Sub

    Public Property Reference As String
    Public Property NomType As String

End Class
End Namespace
