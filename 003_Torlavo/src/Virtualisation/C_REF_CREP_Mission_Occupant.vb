' C_CREP_Mission_Occupant is a record of two strings, ref_parties and NomParties.
' Liste_CREP_Mission_Occupant keeps a Shared list field of these records, one per process, next to
' a Shared CREP_Mission_Occupant property of the same type.
Imports System.IO.File
Imports GemBox.Spreadsheet

Namespace Virtualisation
Class C_CREP_Mission_Occupant
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(__NomParties As String)

    End Sub
    Public Property ref_parties As String
    Public Property NomParties As String
End Class
Class Liste_CREP_Mission_Occupant

    Private Shared _CREP_Mission_Occupant As List(Of C_CREP_Mission_Occupant)
    Public Shared Sub Creer_CREP_Mission_Occupant()

    End Sub
    Public Shared Property CREP_Mission_Occupant As List(Of C_CREP_Mission_Occupant)
        Get

        End Get
        Set(ByVal value As List(Of C_CREP_Mission_Occupant))

        End Set
    End Property
End Class
End Namespace
