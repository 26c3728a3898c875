' Keeps one process-wide list of C_Amiante_APTVX_Composants in a shared field, and both properties
' read and write that same field. A list assigned through either name is returned by the other,
' and the value is Nothing until something assigns it.
Namespace Virtualisation
Class Liste_Amiante_APTVX_Composants

    Private Shared _Amiante_APTVX_Composants As List(Of C_Amiante_APTVX_Composants)

    Public Shared Sub Creer_Liste_Amiante_APTVX_Composants()

    End Sub
    Public Shared Property Amiante_APTVX_Composants() As List(Of C_Amiante_APTVX_Composants)
        Get
            Return _Amiante_APTVX_Composants
        End Get
        Set(value As List(Of C_Amiante_APTVX_Composants))
            _Amiante_APTVX_Composants = value
        End Set
    End Property

    Public Shared Property Amiante_APTVX_Composants_SansCreation() As List(Of C_Amiante_APTVX_Composants)
        Get
            Return _Amiante_APTVX_Composants
        End Get
        Set(value As List(Of C_Amiante_APTVX_Composants))
            _Amiante_APTVX_Composants = value
        End Set
    End Property

End Class
End Namespace
