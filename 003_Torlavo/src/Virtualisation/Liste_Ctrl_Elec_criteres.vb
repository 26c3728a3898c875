' Holds one shared list of C_Ctrl_Elec_criteres for the whole process. Creer_Ctrl_Elec_criteres
' creates it only when it is absent, so repeated calls keep its contents. The property setter can
' replace the list, even with Nothing.
Namespace Virtualisation

Class Liste_Ctrl_Elec_criteres

    Private Shared _Ctrl_Elec_criteres As List(Of C_Ctrl_Elec_criteres)

    Public Shared Sub Creer_Ctrl_Elec_criteres()
        If _Ctrl_Elec_criteres Is Nothing Then _Ctrl_Elec_criteres = New List(Of C_Ctrl_Elec_criteres)

    End Sub

    Public Shared Property Ctrl_Elec_criteres() As List(Of C_Ctrl_Elec_criteres)
        Get
            Return Liste_Ctrl_Elec_criteres._Ctrl_Elec_criteres
        End Get
        Set(ByVal Value As List(Of C_Ctrl_Elec_criteres))
            Liste_Ctrl_Elec_criteres._Ctrl_Elec_criteres = Value
        End Set
    End Property

End Class
End Namespace
