' Keeps a single shared list of C_Carrez_Justification entries. The list is Nothing until
' Creer_Liste_Carrez_Justification creates it, and each later call to that method replaces it with
' a fresh empty list.
Namespace Virtualisation
    Friend Class Liste_Carrez_Justification
        Private Shared _Carrez_Justification As List(Of C_Carrez_Justification)

        Public Shared Sub Creer_Liste_Carrez_Justification()
            _Carrez_Justification = New List(Of C_Carrez_Justification)
        End Sub
        Public Shared Property Carrez_Justification As List(Of C_Carrez_Justification)
            Get
                Return _Carrez_Justification
            End Get
            Set(ByVal value As List(Of C_Carrez_Justification))
                _Carrez_Justification = value
            End Set
        End Property
        ''' <summary>
        ''' Reads the same list as Carrez_Justification, but writes through this property are
        ''' discarded because its setter is empty.
        ''' </summary>
        Public Shared Property Carrez_Justification_SansCreation As List(Of C_Carrez_Justification)
            Get
                Return _Carrez_Justification
            End Get
            Set(value As List(Of C_Carrez_Justification))

            End Set
        End Property
    End Class
End Namespace
