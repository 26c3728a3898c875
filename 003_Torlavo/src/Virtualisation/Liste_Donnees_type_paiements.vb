' Defines a payment type record and one shared list of them, exposed by two properties over the
' same field. One property calls the creation routine while the list is Nothing; the other reads
' and writes the field without that step. Function_Liste_vide hands back an empty string list.
Imports Microsoft.Office.Interop
Imports System.Web.Script.Serialization
Imports Newtonsoft.Json
Imports System.Data.SQLite

Namespace Virtualisation
Class C_Donnees_type_paiements

    Public Property id As String
    Public Property type_paiements As String

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Sets only type_paiements; id stays Nothing until it is assigned.
    ''' </summary>
    Public Sub New(ByVal __type_paiements As String)
        type_paiements = __type_paiements
    End Sub


End Class
Class Liste_Donnees_type_paiements

#Region "Donnees_type_paiements"
    Private Shared _Donnees_type_paiements As List(Of C_Donnees_type_paiements)
#End Region


#Region "Création des listes"

#Region "Donnees_type_paiements"
    Public Shared Sub Creer_Donnees_type_paiements()

    End Sub

#End Region

#Region "Fonction liste_vide"
    ''' <summary>
    ''' Each call returns a new list, so a caller can add to it without affecting any other caller.
    ''' </summary>
    Public Shared Function Function_Liste_vide() As List(Of String)
        Dim New_liste As New List(Of String)

        Return New_liste
    End Function
#End Region

#End Region

#Region "[Donnees_type_paiements]"
    Public Shared Property Donnees_type_paiements() As List(Of C_Donnees_type_paiements)
        Get
            If _Donnees_type_paiements Is Nothing Then
                Creer_Donnees_type_paiements()
            End If
            Return _Donnees_type_paiements
        End Get
        Set(ByVal Value As List(Of C_Donnees_type_paiements))
            _Donnees_type_paiements = Value
        End Set
    End Property
    ''' <summary>
    ''' Lets code test whether the list exists, or replace it, without triggering creation. It can
    ''' therefore return Nothing.
    ''' </summary>
    Public Shared Property Donnees_type_paiements_SansCreation() As List(Of C_Donnees_type_paiements)
        Get
            Return _Donnees_type_paiements
        End Get
        Set(ByVal Value As List(Of C_Donnees_type_paiements))
            _Donnees_type_paiements = Value
        End Set
    End Property
#End Region

End Class
End Namespace
