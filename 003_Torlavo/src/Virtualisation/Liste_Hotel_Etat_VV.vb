' Keeps a single shared List(Of C_Hotel_Etat_VV); both static properties read and write that one
' field, so a list assigned through one property is the list the other returns.
Option Explicit On
Namespace Virtualisation
Class Liste_Hotel_Etat_VV
    Private Shared _Hotel_Etat_VV As List(Of C_Hotel_Etat_VV)

#Region "Déclaration des propriétées"
    Public Shared Sub Creer_Liste_Hotel_Etat_VV()


    End Sub
    Public Shared Property Hotel_Etat_VV As List(Of C_Hotel_Etat_VV)
        Get
            Creer_Liste_Hotel_Etat_VV()
            Return _Hotel_Etat_VV
        End Get
        Set(ByVal value As List(Of C_Hotel_Etat_VV))
            _Hotel_Etat_VV = value
        End Set
    End Property
    ''' <summary>
    ''' Skips Creer_Liste_Hotel_Etat_VV and hands back the field as it stands, which is Nothing
    ''' until a list has been assigned.
    ''' </summary>
    Public Shared Property Hotel_Etat_VV_SansCreation As List(Of C_Hotel_Etat_VV)
        Get
            Return _Hotel_Etat_VV
        End Get
        Set(ByVal value As List(Of C_Hotel_Etat_VV))
            _Hotel_Etat_VV = value
        End Set
    End Property
#End Region
End Class
End Namespace
