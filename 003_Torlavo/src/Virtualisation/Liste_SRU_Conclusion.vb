' Holds the program-wide list of C_SRU_Conclusion entries in a Shared field that is read and
' replaced through SRU_Conclusion. The list stays Nothing until a caller assigns one, and each
' later assignment replaces it for all readers.
Namespace Virtualisation
Friend Class Liste_SRU_Conclusion
    Shared _SRU_Conclusion As List(Of Virtualisation.C_SRU_Conclusion)
    Public Shared Sub Creer_SRU_Conclusion()

    End Sub
    Public Shared Property SRU_Conclusion() As List(Of Virtualisation.C_SRU_Conclusion)
        Get
            Return _SRU_Conclusion
        End Get
        Set(ByVal value As List(Of Virtualisation.C_SRU_Conclusion))
            _SRU_Conclusion = value
        End Set
    End Property
    Public Shared Property SRU_Conclusion_SansCreation() As List(Of Virtualisation.C_SRU_Conclusion)
        Get

        End Get
        Set(ByVal value As List(Of Virtualisation.C_SRU_Conclusion))

        End Set
    End Property


End Class
End Namespace
