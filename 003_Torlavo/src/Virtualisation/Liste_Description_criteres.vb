' Holds one shared list of C_Description_criteres. Creer_Liste_Description_criteres creates it
' once if it is absent. The property returns Nothing until then, or after Nothing is assigned to
' it.
Namespace Virtualisation

Class Liste_Description_criteres
    Private Shared _Description_criteres As List(Of C_Description_criteres)

    Public Shared Sub Creer_Liste_Description_criteres()
        If _Description_criteres Is Nothing Then _Description_criteres = New List(Of C_Description_criteres)

    End Sub

    Public Shared Property Description_criteres() As List(Of C_Description_criteres)
        Get
            Return _Description_criteres
        End Get
        Set(ByVal Value As List(Of C_Description_criteres))
            _Description_criteres = Value
        End Set
    End Property
End Class
End Namespace
