' Holds one inspection photo entry as three strings (reference, colored-button value and
' description), with no validation or logic between them.
Namespace Virtualisation
Class C_Mold_Inspection_Photo
    ''Private Property definitions
    Private _ref As String
    ''' <summary>
    ''' The backing fields stay Nothing until assigned, so each getter returns Nothing for an object
    ''' whose property was never set.
    ''' </summary>
    Private _ColoredButton As String
    Private _Description As String
    Public Property [ref]() As String
        Get
            Return _ref
        End Get
        Set(ByVal value As String)
            _ref = value
        End Set
    End Property
    Public Property ColoredButton() As String
        Get
            Return _ColoredButton
        End Get
        Set(ByVal value As String)
            _ColoredButton = value
        End Set
    End Property
    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(ByVal value As String)
            _Description = value
        End Set
    End Property

End Class
End Namespace
