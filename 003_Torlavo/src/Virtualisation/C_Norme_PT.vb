' Describes one checkpoint of a regulatory standard: its index, type, control text, anomaly label,
' sort order and decree reference. Each property getter returns Nothing and each setter discards
' its value.
Namespace Virtualisation
Friend Class C_Norme_PT

    ''' <summary>
    ''' Every field is a String, numeric-looking ones included.
    ''' </summary>
    Private _index As String
    Public Property index() As String
        Get
            Return Nothing
        End Get
        Set(ByVal value As String)
        End Set
    End Property
    Private _type As String
    Public Property type() As String
        Get
            Return Nothing
        End Get
        Set(ByVal value As String)
        End Set
    End Property
    Private _pt_control As String
    Public Property pt_control() As String
        Get
            Return Nothing
        End Get
        Set(ByVal value As String)
        End Set
    End Property
    Private _lbl_annomalie As String
    Public Property lbl_annomalie() As String
        Get
            Return Nothing
        End Get
        Set(ByVal value As String)
        End Set
    End Property
    Private _ordre_classement As String
    ''' <summary>
    ''' Because this sort order is a String, any ordering on it compares text, so "10" sorts before
    ''' "9".
    ''' </summary>
    Public Property ordre_classement() As String
        Get
            Return Nothing
        End Get
        Set(ByVal value As String)
        End Set
    End Property
    Private _ref_arrete As String
    Public Property ref_arrete() As String
        Get
            Return Nothing
        End Get
        Set(ByVal value As String)
        End Set
    End Property

End Class
End Namespace
