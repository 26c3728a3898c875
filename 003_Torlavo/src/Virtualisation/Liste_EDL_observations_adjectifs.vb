' Holds one process-wide list of C_EDL_observations_adjectifs in a shared field.
' Creer_EDL_observations_adjectifs creates the list when absent, and two properties expose that
' same field to callers.
Namespace Virtualisation

Class Liste_EDL_observations_adjectifs

    Private Shared _EDL_observations_adjectifs As List(Of C_EDL_observations_adjectifs)

    Public Shared Sub Creer_EDL_observations_adjectifs()

        ' Guarded by the Nothing test, so repeated calls keep the entries already added instead of
        ' starting over.
        If _EDL_observations_adjectifs Is Nothing Then _EDL_observations_adjectifs = New List(Of C_EDL_observations_adjectifs)


    End Sub

    Public Shared Property EDL_observations_adjectifs() As List(Of C_EDL_observations_adjectifs)
        Get
            Return Liste_EDL_observations_adjectifs._EDL_observations_adjectifs
        End Get
        Set(ByVal Value As List(Of C_EDL_observations_adjectifs))
            Liste_EDL_observations_adjectifs._EDL_observations_adjectifs = Value
        End Set
    End Property
    ''' <summary>
    ''' Same getter and setter as EDL_observations_adjectifs. It returns Nothing until the list has
    ''' been created or assigned, and assigning here replaces the list seen through both properties.
    ''' </summary>
    Public Shared Property EDL_observations_adjectifs_SansCreation() As List(Of C_EDL_observations_adjectifs)
        Get
            Return Liste_EDL_observations_adjectifs._EDL_observations_adjectifs
        End Get
        Set(ByVal Value As List(Of C_EDL_observations_adjectifs))
            Liste_EDL_observations_adjectifs._EDL_observations_adjectifs = Value
        End Set
    End Property

End Class
End Namespace
