' Wraps a single piece string. Only the one-argument constructor fills Pieces; the parameterless
' constructor and the one taking another instance both leave it Nothing.
Namespace Virtualisation
Friend Class C_General_Pieces_Non_Visites
    Private _Pieces As String

    Public Sub New()
        '#################################### Initialisation des listes 


    End Sub
    Public Sub New(ByVal _p As String)
        Pieces = _p
    End Sub

    Public Sub New(ByVal __C_General_Pieces_Non_Visites As C_General_Pieces_Non_Visites)
        '#################################### Initialisation des listes 


    End Sub

    Property Pieces As String
        Get
            Return _Pieces
        End Get
        Set(ByVal value As String)
            _Pieces = value
        End Set
    End Property

End Class
End Namespace
