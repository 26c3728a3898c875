' Holds one shared list of C_SRU_Chiffrage entries that starts empty and is filled only by
' callers, since nothing here reads a source.
Namespace Virtualisation
Class Liste_SRU_Chiffrage
    Private Shared _SRU_Chiffrage As List(Of C_SRU_Chiffrage)
    Public Shared Sub Creer_Liste_SRU_Chiffrage()
        _SRU_Chiffrage = New List(Of C_SRU_Chiffrage)
    End Sub

    Public Shared Property SRU_Chiffrage As List(Of C_SRU_Chiffrage)


        Get
            ' The first read creates an empty list, and later reads return that same object, so
            ' additions made by any caller are kept.
            If _SRU_Chiffrage Is Nothing = True Then
                Creer_Liste_SRU_Chiffrage()
            End If
            Return _SRU_Chiffrage
        End Get
        Set(value As List(Of C_SRU_Chiffrage))
            _SRU_Chiffrage = value
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing until the list is created; setting Nothing through either property makes the
    ''' next main read start a new empty list.
    ''' </summary>
    Public Shared Property SRU_Chiffrage_SansCreation As List(Of C_SRU_Chiffrage)


        Get
            Return _SRU_Chiffrage
        End Get
        Set(value As List(Of C_SRU_Chiffrage))
            _SRU_Chiffrage = value
        End Set
    End Property
End Class
End Namespace
