' Pairs a numeric No with one text value, Champ11. The empty constructor leaves No at 0 and
' Champ11 as Nothing until the properties are set.
Namespace Virtualisation
Friend Class C_Plomb_eau
    Private _No As Long
    Private _Champ11 As String

    Sub New()

    End Sub
    Sub New(ByVal __No As Long, ByVal __Champ11 As String)
        No = __No
        Champ11 = __Champ11
    End Sub

    Property No() As Long
        Get
            Return _No
        End Get
        Set(ByVal value As Long)
            _No = value
        End Set
    End Property
    Property Champ11() As String
        Get
            Return _Champ11
        End Get
        Set(ByVal value As String)
            _Champ11 = value
        End Set
    End Property


End Class
End Namespace
