' Describes one criterion row with a Long ref and six strings (tableaux, type, Criteres, Conf,
' Nonconf, Obs), and keeps a shared list of such rows. Creer_Handicape_criteres_ERPN fills the
' list with placeholder rows. Handicape_criteres_ERPN and Handicape_criteres_ERPN_SansCreation
' both return and replace one backing field, so a list assigned through either is seen by the
' other.
Namespace Virtualisation
Friend Class C_Handicape_criteres_ERPN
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

Friend Class Liste_Handicape_criteres_ERPN
    ''' <summary>
    ''' Shared by all callers; Nothing until the create method runs or a list is assigned through
    ''' either property.
    ''' </summary>
    Private Shared _Handicape_criteres_ERPN As List(Of C_Handicape_criteres_ERPN)

    Public Shared Sub Creer_Handicape_criteres_ERPN()
        _Handicape_criteres_ERPN = New List(Of C_Handicape_criteres_ERPN)()
        ' 0 To 100 is inclusive, so 101 rows with ref 0 and empty strings replace any earlier
        ' list.
        For i As Integer = 0 To 100
            Dim _Item As New C_Handicape_criteres_ERPN()

            _Item.ref = 0
            _Item.tableaux = ""
            _Item.type = ""
            _Item.Criteres = ""
            _Item.Conf = ""
            _Item.Nonconf = ""
            _Item.Obs = ""
            _Handicape_criteres_ERPN.Add(_Item)
        Next
    End Sub

    Public Shared Property Handicape_criteres_ERPN As List(Of C_Handicape_criteres_ERPN)
        Get
            Return _Handicape_criteres_ERPN
        End Get
        Set(ByVal value As List(Of C_Handicape_criteres_ERPN))
            _Handicape_criteres_ERPN = value
        End Set
    End Property

    Public Shared Property Handicape_criteres_ERPN_SansCreation As List(Of C_Handicape_criteres_ERPN)
        Get
            Return _Handicape_criteres_ERPN
        End Get
        Set(ByVal value As List(Of C_Handicape_criteres_ERPN))
            _Handicape_criteres_ERPN = value
        End Set
    End Property
End Class
End Namespace
