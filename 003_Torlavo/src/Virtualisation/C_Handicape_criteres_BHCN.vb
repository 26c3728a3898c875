' Describes one criterion row with a Long ref and six strings (tableaux, type, Criteres, Conf,
' Nonconf, Obs), and keeps a shared list of such rows. Creer_Handicape_criteres_BHCN fills the
' list with placeholder rows. Handicape_criteres_BHCN and Handicape_criteres_BHCN_SansCreation
' both return and replace the same backing field, so either can be used once the list exists.
Namespace Virtualisation
Friend Class C_Handicape_criteres_BHCN
    Public Property ref As Long
    Public Property tableaux As String
    Public Property type As String
    Public Property Criteres As String
    Public Property Conf As String
    Public Property Nonconf As String
    Public Property Obs As String

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Copies each argument into the property of the same name, with no checks on the values.
    ''' </summary>
    Public Sub New(ByVal __ref As Long, ByVal __tableaux As String, ByVal __type As String, ByVal __Criteres As String, ByVal __Conf As String, ByVal __Nonconf As String, ByVal __Obs As String)
        ref = __ref
        tableaux = __tableaux
        type = __type
        Criteres = __Criteres
        Conf = __Conf
        Nonconf = __Nonconf
        Obs = __Obs
    End Sub
End Class

Friend Class Liste_Handicape_criteres_BHCN
    ''' <summary>
    ''' Shared by all callers; Nothing until the create method runs or a list is assigned through
    ''' either property.
    ''' </summary>
    Private Shared _Handicape_criteres_BHCN As List(Of C_Handicape_criteres_BHCN)

    Public Shared Sub Creer_Handicape_criteres_BHCN()
        _Handicape_criteres_BHCN = New List(Of C_Handicape_criteres_BHCN)()
        ' The inclusive loop adds 101 rows, each with ref 0 and empty strings, and discards any
        ' previous list.
        For i As Integer = 0 To 100
            Dim _Item As New C_Handicape_criteres_BHCN()

            _Item.ref = 0
            _Item.tableaux = ""
            _Item.type = ""
            _Item.Criteres = ""
            _Item.Conf = ""
            _Item.Nonconf = ""
            _Item.Obs = ""
            _Handicape_criteres_BHCN.Add(_Item)
        Next
    End Sub

    Public Shared Property Handicape_criteres_BHCN As List(Of C_Handicape_criteres_BHCN)
        Get
            Return _Handicape_criteres_BHCN
        End Get
        Set(ByVal value As List(Of C_Handicape_criteres_BHCN))
            _Handicape_criteres_BHCN = value
        End Set
    End Property

    Public Shared Property Handicape_criteres_BHCN_SansCreation As List(Of C_Handicape_criteres_BHCN)
        Get
            Return _Handicape_criteres_BHCN
        End Get
        Set(ByVal value As List(Of C_Handicape_criteres_BHCN))
            _Handicape_criteres_BHCN = value
        End Set
    End Property
End Class
End Namespace
