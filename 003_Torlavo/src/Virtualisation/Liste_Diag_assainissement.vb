' Holds one process-wide list of C_Diag_assainissement, created only when absent by
' Creer_Diag_assainissement and reachable through two properties.
Namespace Virtualisation

Class Liste_Diag_assainissement
    Private Shared _Diag_assainissement As List(Of C_Diag_assainissement)

    Public Shared Sub Creer_Diag_assainissement()
        If _Diag_assainissement Is Nothing Then _Diag_assainissement = New List(Of C_Diag_assainissement)
    End Sub

    Public Shared Property Diag_assainissement() As List(Of C_Diag_assainissement)
        Get
            Return _Diag_assainissement
        End Get
        Set(ByVal Value As List(Of C_Diag_assainissement))
            _Diag_assainissement = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the same shared field as Diag_assainissement. Neither property creates the
    ''' list, so callers get Nothing until Creer_Diag_assainissement has run.
    ''' </summary>
    Public Shared Property Diag_assainissement_SansCreation() As List(Of C_Diag_assainissement)
        Get
            Return Liste_Diag_assainissement._Diag_assainissement
        End Get
        Set(ByVal Value As List(Of C_Diag_assainissement))
            Liste_Diag_assainissement._Diag_assainissement = Value
        End Set
    End Property


End Class
End Namespace
