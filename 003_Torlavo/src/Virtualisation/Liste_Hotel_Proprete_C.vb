' Holds one static List(Of C_Hotel_Proprete_C) for the whole program; Hotel_Proprete_C calls
' Creer_Liste_Hotel_Proprete_C before each read, while both setters write the same field.
Option Explicit On
Namespace Virtualisation
Class Liste_Hotel_Proprete_C
    Private Shared _Hotel_Proprete_C As List(Of C_Hotel_Proprete_C)

#Region "Déclaration des propriétées"
    Public Shared Sub Creer_Liste_Hotel_Proprete_C()


    End Sub
    Public Shared Property Hotel_Proprete_C As List(Of C_Hotel_Proprete_C)
        Get
            Creer_Liste_Hotel_Proprete_C()
            Return _Hotel_Proprete_C
        End Get
        Set(ByVal value As List(Of C_Hotel_Proprete_C))
            _Hotel_Proprete_C = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the shared field without calling Creer_Liste_Hotel_Proprete_C, so a caller gets
    ''' Nothing until some list has been assigned through either property.
    ''' </summary>
    Public Shared Property Hotel_Proprete_C_SansCreation As List(Of C_Hotel_Proprete_C)
        Get
            Return _Hotel_Proprete_C
        End Get
        Set(ByVal value As List(Of C_Hotel_Proprete_C))
            _Hotel_Proprete_C = value
        End Set
    End Property
#End Region
End Class
End Namespace
