' Keeps one application-wide list of C_Hotels_C_Criteres rows in a shared field, and the shared
' property hands out and replaces that same list reference without copying it.
Namespace Virtualisation
Friend Class Liste_Hotels_C_Criteres

    Private Shared _Hotels_C_Criteres As List(Of C_Hotels_C_Criteres)

    Public Shared Sub Creer_Liste_Hotels_C_Criteres()


    End Sub

    Public Shared Property Hotels_C_Criteres As List(Of C_Hotels_C_Criteres)
        Get
            Return _Hotels_C_Criteres
        End Get
        Set(ByVal value As List(Of C_Hotels_C_Criteres))
            _Hotels_C_Criteres = value
        End Set
    End Property
End Class
End Namespace
