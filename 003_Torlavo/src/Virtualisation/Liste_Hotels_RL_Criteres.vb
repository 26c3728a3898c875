' Keeps one application-wide list of C_Hotels_RL_Criteres rows in a shared field, and the shared
' property hands out and replaces that same list reference without copying it, so edits show to
' every reader.
Namespace Virtualisation
Friend Class Liste_Hotels_RL_Criteres

    Private Shared _Hotels_RL_Criteres As List(Of C_Hotels_RL_Criteres)

    Public Shared Sub Creer_Liste_Hotels_RL_Criteres()


    End Sub

    Public Shared Property Hotels_RL_Criteres As List(Of C_Hotels_RL_Criteres)
        Get
            Return _Hotels_RL_Criteres
        End Get
        Set(ByVal value As List(Of C_Hotels_RL_Criteres))
            _Hotels_RL_Criteres = value
        End Set
    End Property
End Class
End Namespace
