' Stores one Shared list of C_Plomb_eau items. Plomb_eau gets or replaces that list, which is
' Nothing until it is first set.
Namespace Virtualisation
Friend Class Liste_Plomb_eau
    Shared _Plomb_eau As List(Of Virtualisation.C_Plomb_eau)
    Public Shared Sub Creer_Plomb_eau()

    End Sub
    Public Shared Property Plomb_eau() As List(Of Virtualisation.C_Plomb_eau)
        Get
            Return _Plomb_eau
        End Get
        Set(ByVal value As List(Of Virtualisation.C_Plomb_eau))
            _Plomb_eau = value
        End Set
    End Property


End Class
End Namespace
