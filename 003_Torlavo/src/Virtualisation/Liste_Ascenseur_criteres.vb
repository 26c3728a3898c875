' Keeps one shared list of C_Ascenseur_criteres records. The field starts as Nothing, so
' Creer_Ascenseur_criteres must run before the property is used, and a later call discards all
' stored records.
Namespace Virtualisation
    Friend Class Liste_Ascenseur_criteres
        Private Shared _Ascenseur_criteres As List(Of C_Ascenseur_criteres)

        Public Shared Sub Creer_Ascenseur_criteres()
            _Ascenseur_criteres = New List(Of C_Ascenseur_criteres)
        End Sub
        Public Shared Property Ascenseur_criteres As List(Of C_Ascenseur_criteres)
            Get
                Return _Ascenseur_criteres
            End Get
            Set(ByVal value As List(Of C_Ascenseur_criteres))
                _Ascenseur_criteres = value
            End Set
        End Property
    End Class
End Namespace
