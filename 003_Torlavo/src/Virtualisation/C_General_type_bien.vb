' Record pairing RefLieux with NomTypeHabitation, plus a shared auto-property list.
' Creer_Liste_General_type_biens replaces that list with 1001 blank records, since 0 To 1000 is
' inclusive.
Namespace Virtualisation
Friend Class C_General_type_bien
    Public Property RefLieux As String
    Public Property NomTypeHabitation As String

    Public Sub New()

    End Sub

    Public Sub New(ByVal __RefLieux As String, ByVal __NomTypeHabitation As String)
        RefLieux = __RefLieux
        NomTypeHabitation = __NomTypeHabitation
    End Sub
End Class

Friend Class Liste_General_type_bien
    ''' <summary>
    ''' Auto-property that is Nothing until the create method runs or a caller assigns it.
    ''' </summary>
    Public Shared Property General_type_bien As List(Of C_General_type_bien)

    Public Shared Sub Creer_Liste_General_type_biens()
        General_type_bien = New List(Of C_General_type_bien)()
        For i As Integer = 0 To 1000
            Dim _Item As New C_General_type_bien()
            _Item.RefLieux = ""
            _Item.NomTypeHabitation = ""
            General_type_bien.Add(_Item)
        Next
    End Sub
End Class
End Namespace
