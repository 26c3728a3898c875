' Stores three text values, _ref, _resume and _cout, each behind a read/write property, and
' supports Clone so a caller can edit a duplicate record.
Namespace Virtualisation
Class C_Etat_Lieux_Chiffrage
    Implements ICloneable

    Private _ref As String
    Private _resume As String
    Private _cout As String

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Arguments fill the fields in the order ref, resume, cout, and the cost is kept as a string,
    ''' so no number parsing happens here.
    ''' </summary>
    Public Sub New(__ref As String, __resume As String, __cout As String)
        _ref = __ref
        _resume = __resume
        _cout = __cout
    End Sub

    Public Property ref() As String
        Get
            Return _ref
        End Get
        Set(value As String)
            _ref = value
        End Set
    End Property
    Public Property Cout() As String
        Get
            Return _cout
        End Get
        Set(value As String)
            _cout = value
        End Set
    End Property
    Public Property resumer() As String
        Get
            Return _resume
        End Get
        Set(value As String)
            _resume = value
        End Set
    End Property


    ''' <summary>
    ''' MemberwiseClone copies the three field references, and because strings are immutable,
    ''' setting a property on the copy never changes the original.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Return Me.MemberwiseClone()
    End Function
End Class
End Namespace
