' Keeps one process-wide list of C_Clefs_bases behind a shared property that calls a creation
' routine while the list is Nothing.
Imports Microsoft.Office.Interop
Imports System.Web.Script.Serialization
Imports Newtonsoft.Json

Namespace Virtualisation
Class Liste_Donnees_Clefs_bases

#Region "Clefs_bases"
    Private Shared _Clefs_bases As List(Of C_Clefs_bases)
#End Region

#Region "Création des listes"

#Region "Clefs_bases"
    Public Shared Sub Creer_Clefs_bases()

    End Sub
#End Region

#End Region

#Region "[Clefs_bases]"
    Public Shared Property Clefs_bases() As List(Of C_Clefs_bases)
        Get
            ' The creation routine runs on each read while the field stays Nothing. An assigned
            ' list, even an empty one, skips it.
            If _Clefs_bases Is Nothing Then
                Creer_Clefs_bases()
            End If
            Return _Clefs_bases
        End Get
        Set(ByVal Value As List(Of C_Clefs_bases))
            _Clefs_bases = Value
        End Set
    End Property
#End Region


End Class
End Namespace
