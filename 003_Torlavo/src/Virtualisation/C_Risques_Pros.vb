' Holds one record made of a text reference plus six text values named Tableaux through Tableaux6,
' each wrapped by a read-write property. The constructor stores its first argument through
' ref_parties, so the reference is read back under that property name and not under ref.
Namespace Virtualisation
Friend Class C_Risques_Pros
    ''' <summary>
    ''' Backs the ref_parties property, because this class has no property named ref.
    ''' </summary>
    Private _ref As String
    Private _tableaux As String
    Private _tableaux2 As String
    Private _tableaux3 As String
    Private _tableaux4 As String
    Private _tableaux5 As String
    Private _tableaux6 As String

    Sub New()

    End Sub
    ''' <summary>
    ''' The __ref parameter lands in ref_parties, and each __tableauxN parameter lands in TableauxN.
    ''' All are strings taken by position, so argument order alone decides where each value ends up.
    ''' </summary>
    Sub New(ByVal __ref As String, ByVal __tableaux As String, ByVal __tableaux2 As String, ByVal __tableaux3 As String, ByVal __tableaux4 As String, ByVal __tableaux5 As String, ByVal __tableaux6 As String)
        ref_parties = __ref
        Tableaux = __tableaux
        Tableaux2 = __tableaux2
        Tableaux3 = __tableaux3
        Tableaux4 = __tableaux4
        Tableaux5 = __tableaux5
        Tableaux6 = __tableaux6
    End Sub

    ''' <summary>
    ''' Reads and writes _ref, and the property name differs from the field name, so search for both
    ''' names when tracing this value.
    ''' </summary>
    Property ref_parties() As String
        Get
            Return _ref
        End Get
        Set(ByVal value As String)
            _ref = value
        End Set
    End Property
    Property Tableaux() As String
        Get
            Return _tableaux
        End Get
        Set(ByVal value As String)
            _tableaux = value
        End Set
    End Property
    Property Tableaux2() As String
        Get
            Return _tableaux2
        End Get
        Set(ByVal value As String)
            _tableaux2 = value
        End Set
    End Property
    Property Tableaux3() As String
        Get
            Return _tableaux3
        End Get
        Set(ByVal value As String)
            _tableaux3 = value
        End Set
    End Property
    Property Tableaux4() As String
        Get
            Return _tableaux4
        End Get
        Set(ByVal value As String)
            _tableaux4 = value
        End Set
    End Property
    Property Tableaux5() As String
        Get
            Return _tableaux5
        End Get
        Set(ByVal value As String)
            _tableaux5 = value
        End Set
    End Property
    Property Tableaux6() As String
        Get
            Return _tableaux6
        End Get
        Set(ByVal value As String)
            _tableaux6 = value
        End Set
    End Property


End Class
End Namespace
