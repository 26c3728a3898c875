' Describes one inspection photo entry with a reference, a button colour and a description, all
' strings.
Namespace Virtualisation
Friend Class C_Home_Inspection_Hin_Photo

    Private _ref As String
    ''' <summary>
    ''' Each getter returns Nothing and each setter drops its value, so a photo built here reads
    ''' back empty.
    ''' </summary>
    Public Property ref() As String
        Get
            Return Nothing
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Private _ColoredButton As String
    Public Property ColoredButton() As String
        Get
            Return Nothing
        End Get
        Set(ByVal value As String)
        End Set
    End Property
    Private _Description As String
    Public Property Description() As String
        Get
            Return Nothing
        End Get
        Set(ByVal value As String)
        End Set
    End Property

End Class
End Namespace
