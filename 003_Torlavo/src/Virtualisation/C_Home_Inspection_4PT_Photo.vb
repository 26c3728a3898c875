' Holds three strings for one entry of the list built by Liste_Home_Inspection_4PT_Photo, which
' sets only ref and Description from its source.
Namespace Virtualisation
Class C_Home_Inspection_4PT_Photo
    ''' <summary>
    ''' With no declared constructor, all three fields start as Nothing, so ColoredButton stays
    ''' Nothing on built entries until a caller sets it.
    ''' </summary>
    Private _ref As String
    Private _ColoredButton As String
    Private _Description As String
    Public Property ref As String
        Get
            Return _ref
        End Get
        Set(value As String)
            _ref = value
        End Set
    End Property

    Public Property ColoredButton As String
        Get
            Return _ColoredButton
        End Get
        Set(value As String)
            _ColoredButton = value
        End Set
    End Property

    Public Property [Description] As String
        Get
            Return _Description
        End Get
        Set(value As String)
            _Description = value
        End Set
    End Property
End Class
End Namespace
