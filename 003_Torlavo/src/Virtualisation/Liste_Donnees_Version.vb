' Uses the same lazy shared-list pattern as Liste_Donnees_Clefs_bases, holding C_Version items.
Imports Microsoft.Office.Interop
Imports System.Web.Script.Serialization
Imports Newtonsoft.Json

Namespace Virtualisation
Class Liste_Donnees_Version

#Region "Version"
    Private Shared _Version As List(Of C_Version)
#End Region

#Region "Création des listes"

#Region "Version"
    Public Shared Sub Creer_Version()

    End Sub
#End Region

#End Region

#Region "[Version]"
    Public Shared Property Version() As List(Of C_Version)
        Get
            ' While the field is Nothing, each read calls Creer_Version first. A list assigned
            ' through the setter is returned unchanged, and assigning Nothing brings the check
            ' back.
            If _Version Is Nothing Then
                Creer_Version()
            End If
            Return _Version
        End Get
        Set(ByVal Value As List(Of C_Version))
            _Version = Value
        End Set
    End Property
#End Region


End Class
End Namespace
