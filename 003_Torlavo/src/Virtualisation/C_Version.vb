' Carries an id and two version strings, the same shape as C_Clefs_bases.
Imports Microsoft.Office.Interop
Imports System.Web.Script.Serialization
Imports Newtonsoft.Json

Namespace Virtualisation
Class C_Version

    Public Property id As String
    Public Property Version As String
    Public Property Version2 As String

End Class
End Namespace
