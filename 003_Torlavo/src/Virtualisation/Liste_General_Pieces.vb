' Keeps one shared list of C_General_Pieces for the whole program, created empty on the first read
' of General_Pieces when the field is Nothing. Assigning Nothing makes the next General_Pieces
' read start again with an empty list.
Namespace Virtualisation
Friend Class Liste_General_Pieces

    Private Shared _General_Pieces As List(Of C_General_Pieces)

    Public Sub New()
        '#################################### Initialisation des listes 

    End Sub

    Public Shared Sub Creer_Liste_General_Pieces()
        _General_Pieces = New List(Of C_General_Pieces)
    End Sub


    Public Shared Property General_Pieces As List(Of C_General_Pieces)
        Get
            If _General_Pieces Is Nothing Then
                Creer_Liste_General_Pieces()

            End If

            Return _General_Pieces

        End Get
        Set(ByVal value As List(Of C_General_Pieces))
            _General_Pieces = value
        End Set
    End Property


    ''' <summary>
    ''' Returns the field as it is, never creating it, so callers can test for Nothing without
    ''' bringing the list into existence.
    ''' </summary>
    Public Shared Property General_Pieces_SansCreation As List(Of C_General_Pieces)
        Get
            Return _General_Pieces
        End Get
        Set(ByVal value As List(Of C_General_Pieces))
            _General_Pieces = value
        End Set
    End Property

End Class
End Namespace
