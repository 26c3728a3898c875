' Holds one process-wide list of C_EDL_adjectifs, created lazily by Creer_EDL_adjectifs and
' exposed through two properties over one field.
Namespace Virtualisation

Class Liste_EDL_adjectifs

    Private Shared _EDL_adjectifs As List(Of C_EDL_adjectifs)

    Public Shared Sub Creer_EDL_adjectifs()

        If _EDL_adjectifs Is Nothing Then _EDL_adjectifs = New List(Of C_EDL_adjectifs)


    End Sub

    Public Shared Property EDL_adjectifs() As List(Of C_EDL_adjectifs)
        Get
            Return Liste_EDL_adjectifs._EDL_adjectifs
        End Get
        Set(ByVal Value As List(Of C_EDL_adjectifs))
            Liste_EDL_adjectifs._EDL_adjectifs = Value
        End Set
    End Property
    ''' <summary>
    ''' Works exactly like EDL_adjectifs: a value assigned through either property replaces the list
    ''' seen by both, and reading through either never triggers creation.
    ''' </summary>
    Public Shared Property EDL_adjectifs_SansCreation() As List(Of C_EDL_adjectifs)
        Get
            Return Liste_EDL_adjectifs._EDL_adjectifs
        End Get
        Set(ByVal Value As List(Of C_EDL_adjectifs))
            Liste_EDL_adjectifs._EDL_adjectifs = Value
        End Set
    End Property

End Class
End Namespace
