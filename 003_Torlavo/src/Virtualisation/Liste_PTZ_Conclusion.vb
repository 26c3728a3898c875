' Shares one list of C_PTZ_Conclusion objects across the whole program through a Shared field. The
' PTZ_Conclusion setter replaces that list for all callers, and the getter returns Nothing until
' some code has assigned a list.
Namespace Virtualisation
Friend Class Liste_PTZ_Conclusion
    Shared _PTZ_Conclusion As List(Of Virtualisation.C_PTZ_Conclusion)
    Public Shared Sub Creer_PTZ_Conclusion()

    End Sub
    Public Shared Property PTZ_Conclusion() As List(Of Virtualisation.C_PTZ_Conclusion)
        Get
            Return _PTZ_Conclusion
        End Get
        Set(ByVal value As List(Of Virtualisation.C_PTZ_Conclusion))
            _PTZ_Conclusion = value
        End Set
    End Property
    Public Shared Property PTZ_Conclusion_SansCreation() As List(Of Virtualisation.C_PTZ_Conclusion)
        Get

        End Get
        Set(ByVal value As List(Of Virtualisation.C_PTZ_Conclusion))

        End Set
    End Property


End Class
End Namespace
