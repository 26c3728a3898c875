' Holds a record pairing a refPieces string with a Nom string, and a shared list of such records.
' Crrer_Liste_General_Type_Config_logement fills the list with blank placeholders. Both shared
' properties read and replace the same backing field, so they always return the same list.
Namespace Virtualisation
Friend Class C_General_Type_Config_logement
    Public Property refPieces As String
    Public Property Nom As String

    Public Sub New()

    End Sub

    Public Sub New(ByVal __refPieces As String, ByVal __Nom As String)
        refPieces = __refPieces
        Nom = __Nom
    End Sub
End Class
Friend Class Liste_General_Type_Config_logement
    ''' <summary>
    ''' Shared backing list for both properties; it stays Nothing until the create method runs or a
    ''' caller assigns one of the properties.
    ''' </summary>
    Private Shared _General_Type_Config_logement As List(Of C_General_Type_Config_logement)

    Public Shared Sub Crrer_Liste_General_Type_Config_logement()
        _General_Type_Config_logement = New List(Of C_General_Type_Config_logement)()
        ' 0 To 100 is inclusive, so 101 entries with empty strings are added, replacing any
        ' earlier list.
        For i As Integer = 0 To 100
            Dim _Item As New C_General_Type_Config_logement()
            _Item.refPieces = ""
            _Item.Nom = ""
            _General_Type_Config_logement.Add(_Item)
        Next
    End Sub

    Public Shared Property General_Type_Config_logement As List(Of C_General_Type_Config_logement)
        Get
            Return _General_Type_Config_logement
        End Get
        Set(ByVal value As List(Of C_General_Type_Config_logement))
            _General_Type_Config_logement = value
        End Set
    End Property

    Public Shared Property General_Type_Config_logement_SansCreation As List(Of C_General_Type_Config_logement)
        Get
            Return _General_Type_Config_logement
        End Get
        Set(ByVal value As List(Of C_General_Type_Config_logement))
            _General_Type_Config_logement = value
        End Set
    End Property
End Class
End Namespace
