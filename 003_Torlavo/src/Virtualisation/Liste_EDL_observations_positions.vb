' Lazily provides a shared two-entry list: 2020.08.1029 Observations and 2020.08.1030 Positions.
' The first read of EDL_observations_positions builds it through Creer_EDL_observations_positions.
' The _SansCreation property reads or replaces the same field without building anything.
Namespace Virtualisation
Class Liste_EDL_observations_positions
    Private Shared _EDL_observations_positions As List(Of C_EDL_observations_positions)

    ''' <summary>
    ''' Calling this directly replaces the current list, discarding any entries callers added or any
    ''' list they assigned.
    ''' </summary>
    Public Shared Sub Creer_EDL_observations_positions()


        EDL_observations_positions = New List(Of C_EDL_observations_positions)

        EDL_observations_positions.Add(New C_EDL_observations_positions("2020.08.1029", "Observations"))
        EDL_observations_positions.Add(New C_EDL_observations_positions("2020.08.1030", "Positions"))

    End Sub

    Public Shared Property EDL_observations_positions As List(Of C_EDL_observations_positions)
        Get
            If Not (TypeOf (_EDL_observations_positions) Is List(Of C_EDL_observations_positions)) Then Creer_EDL_observations_positions()
            Return _EDL_observations_positions
        End Get
        Set(value As List(Of C_EDL_observations_positions))
            _EDL_observations_positions = value
        End Set
    End Property

    Public Shared Property EDL_observations_positions_SansCreation As List(Of C_EDL_observations_positions)
        Get
            ' Nothing until something has read EDL_observations_positions or assigned a list.
            Return _EDL_observations_positions
        End Get
        Set(value As List(Of C_EDL_observations_positions))
            _EDL_observations_positions = value
        End Set
    End Property


End Class
End Namespace
