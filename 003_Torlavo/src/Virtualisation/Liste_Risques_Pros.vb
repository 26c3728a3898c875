' Exposes one Shared list of C_Risques_Pros records through Risques_Pros. The getter returns the
' stored list itself, so all callers share and change the same object, and it is Nothing until a
' list is assigned.
Namespace Virtualisation
Friend Class Liste_Risques_Pros
    Shared _Risques_Pros As List(Of Virtualisation.C_Risques_Pros)
    Public Shared Sub Creer_Risques_Pros()

    End Sub
    Public Shared Property Risques_Pros() As List(Of Virtualisation.C_Risques_Pros)
        Get
            Return _Risques_Pros
        End Get
        Set(ByVal value As List(Of Virtualisation.C_Risques_Pros))
            _Risques_Pros = value
        End Set
    End Property
    Public Shared Property Risques_Pros_SansCreation() As List(Of Virtualisation.C_Risques_Pros)
        Get

        End Get
        Set(ByVal value As List(Of Virtualisation.C_Risques_Pros))

        End Set
    End Property


End Class
End Namespace
