' Models a prospection entry as four text fields and keeps a process-wide list of them. Two shared
' properties sit over one field: the first calls the creation routine while the list is Nothing,
' and the second never does.
Imports Microsoft.Office.Interop
Imports System.Web.Script.Serialization
Imports Newtonsoft.Json
Imports System.Data.SQLite

Namespace Virtualisation
Class C_Dossiers_Clients_Prospection

    Public Property ref_prospection As String
    Public Property date_prospection As String
    Public Property details_prospection As String
    Public Property ref_contact As String

End Class

Class Liste_Dossiers_Clients_Prospection


#Region "Dossiers_Clients_Prospection"
    Private Shared _Dossiers_Clients_Prospection As List(Of C_Dossiers_Clients_Prospection)
#End Region


#Region "Création des listes"

#Region "Dossiers_Clients_Prospection"
    Public Shared Sub Creer_Liste_Dossiers_Clients_Prospection()

    End Sub

#End Region

#End Region

#Region "[Dossiers_Clients_Prospection]"
    Public Shared Property Dossiers_Clients_Prospection() As List(Of C_Dossiers_Clients_Prospection)
        Get
            ' Creation is tried again on every read until a list is stored, so an early read does
            ' not fix the list as missing.
            If _Dossiers_Clients_Prospection Is Nothing Then
                Creer_Liste_Dossiers_Clients_Prospection()
            End If
            Return _Dossiers_Clients_Prospection
        End Get
        Set(ByVal Value As List(Of C_Dossiers_Clients_Prospection))
            _Dossiers_Clients_Prospection = Value
        End Set
    End Property

    ''' <summary>
    ''' Use this property to check for the list or swap it out without starting creation, since both
    ''' properties share the same backing field.
    ''' </summary>
    Public Shared Property Dossiers_Clients_Prospection_SansCreation() As List(Of C_Dossiers_Clients_Prospection)
        Get
            Return _Dossiers_Clients_Prospection
        End Get
        Set(ByVal Value As List(Of C_Dossiers_Clients_Prospection))
            _Dossiers_Clients_Prospection = Value
        End Set
    End Property
#End Region

    Public Shared Sub Sauvegarder_liste()

    End Sub

End Class
End Namespace
