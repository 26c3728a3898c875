' Record pairing a RefLieux reference with a colour name, NomCouleur; the two-argument constructor
' fills them in that order.
Namespace Virtualisation
Class C_General_Couleurs
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Constructeur à 2 paramètres
    ''' </summary>
    Public Sub New(ByVal __reflieux As String, ByVal __NomCouleur As String)

        RefLieux = __reflieux
        NomCouleur = __NomCouleur

    End Sub

    Public Property RefLieux As String
    Public Property NomCouleur As String

End Class
End Namespace
