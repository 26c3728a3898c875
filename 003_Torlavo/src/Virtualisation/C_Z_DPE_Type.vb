' Holds three independent boolean mode flags for 2020, 2012 and 2006, each a plain read/write
' property.
Option Explicit On
Namespace Virtualisation
Friend Class C_Z_DPE_Type

    ''' <summary>
    ''' All three flags start True and nothing makes them exclusive, so a new instance reports every
    ''' mode enabled until a caller clears some.
    ''' </summary>
    Private _Mode_DPE_2020 As Boolean = True
    Private _Mode_DPE_2012 As Boolean = True
    Private _Mode_DPE_2006 As Boolean = True

    Public Property Mode_DPE_2020 As Boolean
        Get
            Return _Mode_DPE_2020
        End Get
        Set(value As Boolean)
            _Mode_DPE_2020 = value
        End Set
    End Property

    Public Property Mode_DPE_2012 As Boolean
        Get
            Return _Mode_DPE_2012
        End Get
        Set(value As Boolean)
            _Mode_DPE_2012 = value
        End Set
    End Property

    Public Property Mode_DPE_2006 As Boolean
        Get
            Return _Mode_DPE_2006
        End Get
        Set(value As Boolean)
            _Mode_DPE_2006 = value
        End Set
    End Property

End Class
End Namespace
