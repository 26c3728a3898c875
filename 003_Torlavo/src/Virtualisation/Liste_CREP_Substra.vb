' Keeps a shared list of two default substrates tied to one zone reference, stored uppercase as
' DALLE and PARQUET. The first read of CREP_Substra allocates the list and calls
' Creer_CREP_Substra. Later reads return the same list object, so caller changes persist in the
' shared field until Creer_CREP_Substra runs again.
Namespace Virtualisation
Class Liste_CREP_Substra

    Shared Sub New()

    End Sub
    Public Shared Sub Creer_CREP_Substra()

        Dim temp As C_CREP_Substra

        ' Clear goes through the property, which is already set when this method is reached from
        ' the getter.
        CREP_Substra.Clear()
        '1_CREP_Substra_2963 Dalle
        '1_CREP_Substra_9188 Parquet
        temp = New C_CREP_Substra(UCase("1_CREP_Substra_2963"), UCase("Dalle"), UCase("1_Zone_Resident_1173"))
        CREP_Substra.Add(temp)
        temp = New C_CREP_Substra(UCase("1_CREP_Substra_9188"), UCase("Parquet"), UCase("1_Zone_Resident_1173"))
        CREP_Substra.Add(temp)

    End Sub

    Private Shared _CREP_Substra As List(Of C_CREP_Substra)

    Public Shared Property CREP_Substra() As List(Of C_CREP_Substra)
        Get
            If _CREP_Substra Is Nothing Then
                _CREP_Substra = New List(Of C_CREP_Substra)
                Creer_CREP_Substra()
            End If
            Return _CREP_Substra
        End Get
        Set(ByVal value As List(Of C_CREP_Substra))
            _CREP_Substra = value
        End Set
    End Property

    Public Shared Property CREP_Substra_SansCreation() As List(Of C_CREP_Substra)
        Get
            If _CREP_Substra Is Nothing Then
                _CREP_Substra = New List(Of C_CREP_Substra)
            End If
            Return _CREP_Substra
        End Get
        Set(ByVal value As List(Of C_CREP_Substra))
            _CREP_Substra = value
        End Set
    End Property

End Class
End Namespace
