' Keeps a single shared List(Of C_Hotel_Proprete_M); both properties work on that one static
' field, so a list assigned through either property is returned by both getters.
Option Explicit On
Namespace Virtualisation

Class Liste_Hotel_Proprete_M
    Private Shared _Hotel_Proprete_M As List(Of C_Hotel_Proprete_M)

#Region "Déclaration des propriétées"
    Public Shared Sub Creer_Liste_Hotel_Proprete_M()

    End Sub
    Public Shared Property Hotel_Proprete_M As List(Of C_Hotel_Proprete_M)
        Get
            Creer_Liste_Hotel_Proprete_M()
            Return _Hotel_Proprete_M
        End Get
        Set(ByVal value As List(Of C_Hotel_Proprete_M))
            _Hotel_Proprete_M = value
        End Set
    End Property
    ''' <summary>
    ''' Bypasses Creer_Liste_Hotel_Proprete_M and returns the field as it stands, which is Nothing
    ''' until a list has been assigned through either setter.
    ''' </summary>
    Public Shared Property Hotel_Proprete_M_SansCreation As List(Of C_Hotel_Proprete_M)
        Get
            Return _Hotel_Proprete_M
        End Get
        Set(ByVal value As List(Of C_Hotel_Proprete_M))
            _Hotel_Proprete_M = value
        End Set
    End Property
#End Region
End Class
End Namespace
