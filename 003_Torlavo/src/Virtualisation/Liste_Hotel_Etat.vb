' Keeps one program-wide List(Of C_Hotel_Etat) in a shared field; both properties read and write
' that same field, so a list assigned through either is seen by both.
Option Explicit On
Namespace Virtualisation
Class Liste_Hotel_Etat
    Private Shared _Hotel_Etat As List(Of C_Hotel_Etat)

#Region "Déclaration des propriétées"
    Public Shared Sub Creer_Liste_Hotel_Etat()


    End Sub
    Public Shared Property Hotel_Etat As List(Of C_Hotel_Etat)
        Get
            Creer_Liste_Hotel_Etat()
            Return _Hotel_Etat
        End Get
        Set(ByVal value As List(Of C_Hotel_Etat))
            _Hotel_Etat = value
        End Set
    End Property
    ''' <summary>
    ''' Skips Creer_Liste_Hotel_Etat and returns the field as it stands, which is Nothing until some
    ''' list has been assigned.
    ''' </summary>
    Public Shared Property Hotel_Etat_SansCreation As List(Of C_Hotel_Etat)
        Get
            Return _Hotel_Etat
        End Get
        Set(ByVal value As List(Of C_Hotel_Etat))
            _Hotel_Etat = value
        End Set
    End Property
#End Region
End Class
End Namespace
