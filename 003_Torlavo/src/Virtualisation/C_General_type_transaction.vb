' Record with RefLieux and NomTypeHabitation strings, plus a shared list of them exposed by two
' properties. Both properties read and write one backing field, so assigning through either
' changes what the other returns.
Namespace Virtualisation
Friend Class C_General_Type_transaction
    Public Property RefLieux As String
    Public Property NomTypeHabitation As String

    Public Sub New()

    End Sub

    Public Sub New(ByVal __RefLieux As String, ByVal __NomTypeHabitation As String)
        RefLieux = __RefLieux
        NomTypeHabitation = __NomTypeHabitation
    End Sub
End Class
Friend Class Liste_General_Type_transaction
    ''' <summary>
    ''' Shared backing list; it is Nothing until Creer_Liste_General_Particules_nom runs or a
    ''' property is assigned, so reading Count before that throws.
    ''' </summary>
    Private Shared _General_Type_transaction As List(Of C_General_Type_transaction)

    ''' <summary>
    ''' Replaces the transaction list with 10001 blank records, because 0 To 10000 is inclusive; any
    ''' list assigned earlier is dropped.
    ''' </summary>
    Public Shared Sub Creer_Liste_General_Particules_nom()
        _General_Type_transaction = New List(Of C_General_Type_transaction)()
        For i As Integer = 0 To 10000
            Dim _Item As New C_General_Type_transaction()
            _Item.RefLieux = ""
            _Item.NomTypeHabitation = ""
            _General_Type_transaction.Add(_Item)
        Next
    End Sub

    Public Shared Property General_Type_transaction As List(Of C_General_Type_transaction)
        Get
            Return _General_Type_transaction
        End Get
        Set(ByVal value As List(Of C_General_Type_transaction))
            _General_Type_transaction = value
        End Set
    End Property

    Public Shared Property General_Type_transaction_SansCreation As List(Of C_General_Type_transaction)
        Get
            Return _General_Type_transaction
        End Get
        Set(ByVal value As List(Of C_General_Type_transaction))
            _General_Type_transaction = value
        End Set
    End Property
End Class
End Namespace
