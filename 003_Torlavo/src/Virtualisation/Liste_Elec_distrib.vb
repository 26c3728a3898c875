' Lazily builds and shares a three-entry list: 1322.24.0001 Elec, 1322.24.0002 Gaz and
' 1322.24.0003 ECS. Elec_distrib creates it on first read when the field is empty.
' Elec_distrib_SansCreation exposes the same field without creating it.
Namespace Virtualisation
Class Liste_Elec_distrib
    Private Shared _Elec_distrib As List(Of C_Elec_distrib)

    Public Shared Sub Creer_Liste_Elec_distrib()


        ' Calling this again resets the list to these three entries.
        Elec_distrib = New List(Of C_Elec_distrib)

        Elec_distrib.Add(New C_Elec_distrib("1322.24.0001", "Elec"))
        Elec_distrib.Add(New C_Elec_distrib("1322.24.0002", "Gaz"))
        Elec_distrib.Add(New C_Elec_distrib("1322.24.0003", "ECS"))


    End Sub

    Public Shared Property Elec_distrib As List(Of C_Elec_distrib)
        Get
            If Not (TypeOf (_Elec_distrib) Is List(Of C_Elec_distrib)) Then Creer_Liste_Elec_distrib()
            Return _Elec_distrib
        End Get
        Set(value As List(Of C_Elec_distrib))
            _Elec_distrib = value
        End Set
    End Property

    Public Shared Property Elec_distrib_SansCreation As List(Of C_Elec_distrib)
        Get
            Return _Elec_distrib
        End Get
        Set(value As List(Of C_Elec_distrib))
            _Elec_distrib = value
        End Set
    End Property


End Class
End Namespace
