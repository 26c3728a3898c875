' Keeps one shared list of C_General_Type_Autres. The list is created empty on the first read of
' General_Type_Autres and is never seeded, so callers must add every entry.
' General_Type_Autres_SansCreation reads and writes the same field without creating it, returning
' Nothing until the list exists.
Namespace Virtualisation
Friend Class Liste_General_Type_Autres

    Private Shared _General_Type_Autres As List(Of C_General_Type_Autres)

    Public Sub New()
        '#################################### Initialisation des listes 

    End Sub

    Public Shared Sub Creer_Liste_General_Type_Autres()
        _General_Type_Autres = New List(Of C_General_Type_Autres)
    End Sub


    Public Shared Property General_Type_Autres As List(Of C_General_Type_Autres)
        Get
            If _General_Type_Autres Is Nothing Then
                Creer_Liste_General_Type_Autres()

            End If

            Return _General_Type_Autres

        End Get
        Set(ByVal value As List(Of C_General_Type_Autres))
            _General_Type_Autres = value
        End Set
    End Property


    Public Shared Property General_Type_Autres_SansCreation As List(Of C_General_Type_Autres)
        Get
            Return _General_Type_Autres
        End Get
        Set(ByVal value As List(Of C_General_Type_Autres))
            _General_Type_Autres = value
        End Set
    End Property

End Class
End Namespace
