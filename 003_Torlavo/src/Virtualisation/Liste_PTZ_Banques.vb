' Keeps one program-wide list of C_PTZ_Banques objects in a Shared field. PTZ_Banques returns that
' very list, so changes made through it are seen by every caller, and it is Nothing until a list
' is assigned.
Namespace Virtualisation
Friend Class Liste_PTZ_Banques
    Shared _PTZ_Banques As List(Of Virtualisation.C_PTZ_Banques)
    Public Shared Sub Creer_PTZ_Banques()

    End Sub
    Public Shared Property PTZ_Banques() As List(Of Virtualisation.C_PTZ_Banques)
        Get
            Return _PTZ_Banques
        End Get
        Set(ByVal value As List(Of Virtualisation.C_PTZ_Banques))
            _PTZ_Banques = value
        End Set
    End Property
    Public Shared Property PTZ_Banques_SansCreation() As List(Of Virtualisation.C_PTZ_Banques)
        Get

        End Get
        Set(ByVal value As List(Of Virtualisation.C_PTZ_Banques))

        End Set
    End Property


End Class
End Namespace
