' Holds one static List(Of C_Hotel_Etat_RL) shared by the whole program; both properties work on
' that single field, so an assignment through either one is visible through the other.
Option Explicit On
Namespace Virtualisation
Class Liste_Hotel_Etat_RL
    Private Shared _Hotel_Etat_RL As List(Of C_Hotel_Etat_RL)

#Region "Déclaration des propriétées"
    Public Shared Sub Creer_Liste_Hotel_Etat_RL()

    End Sub
    Public Shared Property Hotel_Etat_RL As List(Of C_Hotel_Etat_RL)
        Get
            Creer_Liste_Hotel_Etat_RL()
            Return _Hotel_Etat_RL
        End Get
        Set(ByVal value As List(Of C_Hotel_Etat_RL))
            _Hotel_Etat_RL = value
        End Set
    End Property
    ''' <summary>
    ''' Bypasses Creer_Liste_Hotel_Etat_RL and returns the field directly, giving Nothing until some
    ''' list has been assigned to it.
    ''' </summary>
    Public Shared Property Hotel_Etat_RL_SansCreation As List(Of C_Hotel_Etat_RL)
        Get
            Return _Hotel_Etat_RL
        End Get
        Set(ByVal value As List(Of C_Hotel_Etat_RL))
            _Hotel_Etat_RL = value
        End Set
    End Property
#End Region
End Class
End Namespace
