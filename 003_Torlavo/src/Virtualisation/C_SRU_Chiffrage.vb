' Holds a reference, a summary and a cost, all as text, for one entry of the shared list in
' Liste_SRU_Chiffrage, and can copy itself.
Namespace Virtualisation
Class C_SRU_Chiffrage
    Implements ICloneable
    Private _ref As String
    Private _resume As String
    Private _cout As String

    Public Sub New()

    End Sub
    ''' <summary>
    ''' The summary argument goes to the property resumer, which is backed by _resume; the cost is
    ''' kept as a string, so nothing here checks that it is numeric.
    ''' </summary>
    Public Sub New(__ref As String, __resume As String, __cout As String)
        Me.ref = __ref
        Me.resumer = __resume
        Me.Cout = __cout
    End Sub
    Public Property ref() As String
        Get
            Return _ref
        End Get
        Set(ByVal value As String)
            _ref = value
        End Set
    End Property

    Public Property Cout() As String
        Get
            Return _cout
        End Get
        Set(ByVal value As String)
            _cout = value
        End Set
    End Property

    Public Property resumer() As String
        Get
            Return _resume
        End Get
        Set(ByVal value As String)
            _resume = value
        End Set
    End Property

    ' Implement the ICloneable interface.
    Public Function Clone() As Object _
        Implements ICloneable.Clone

        ' MemberwiseClone copies the three field references; strings are immutable, so setting a
        ' property on the copy leaves the original unchanged.
        Return Me.MemberwiseClone()
    End Function

End Class
End Namespace
