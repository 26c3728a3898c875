' Holds one program-wide List(Of C_Hotel_Etat_VRT) in a static field; each read of Hotel_Etat_VRT
' first calls Creer_Liste_Hotel_Etat_VRT, and both setters replace that same list.
Option Explicit On
Namespace Virtualisation
Class Liste_Hotel_Etat_VRT
    Private Shared _Hotel_Etat_VRT As List(Of C_Hotel_Etat_VRT)

#Region "Déclaration des propriétées"
    Public Shared Sub Creer_Liste_Hotel_Etat_VRT()


    End Sub
    Public Shared Property Hotel_Etat_VRT As List(Of C_Hotel_Etat_VRT)
        Get
            Creer_Liste_Hotel_Etat_VRT()
            Return _Hotel_Etat_VRT
        End Get
        Set(ByVal value As List(Of C_Hotel_Etat_VRT))
            _Hotel_Etat_VRT = value
        End Set
    End Property
    ''' <summary>
    ''' Reads the field without calling Creer_Liste_Hotel_Etat_VRT first, giving Nothing until some
    ''' list has been assigned to it through either property.
    ''' </summary>
    Public Shared Property Hotel_Etat_VRT_SansCreation As List(Of C_Hotel_Etat_VRT)
        Get
            Return _Hotel_Etat_VRT
        End Get
        Set(ByVal value As List(Of C_Hotel_Etat_VRT))
            _Hotel_Etat_VRT = value
        End Set
    End Property
#End Region
End Class
End Namespace
