' Stores the photo numbering settings: a photo count, prefix and suffix strings, and three Boolean
' switches. The full constructor copies its six arguments into the properties in one step. The
' parameterless constructor leaves the count at 0, the strings Nothing and the switches False.
Namespace Virtualisation
Friend Class C_General_Photo_General

    Public Sub New()
        '#################################### Initialisation des listes 
    End Sub


    ''' <summary>
    ''' Argument order differs from the order in which the fields are declared. The third argument,
    ''' __Numerotation_par_module, lands in GNumerotation_par_module, so callers passing arguments
    ''' by position must follow this signature exactly.
    ''' </summary>
    Public Sub New(ByVal __Nb_Photo As Integer, ByVal __Photo_Perfixe As String, ByVal __Photo_Sufixe As String, ByVal __Numerotation_par_module As Boolean, ByVal __Numerotation_automatisee As Boolean, ByVal __GNumerotation_sur_4_chr As Boolean)
        Nb_Photo = __Nb_Photo
        Photo_Perfixe = __Photo_Perfixe
        Photo_Sufixe = __Photo_Sufixe
        GNumerotation_par_module = __Numerotation_par_module
        GNumerotation_automatisee = __Numerotation_automatisee
        GNumerotation_sur_4_chr = __GNumerotation_sur_4_chr
    End Sub

    Private _Nb_Photo As Integer
    Property Nb_Photo() As Integer
        Get
            Return _Nb_Photo
        End Get
        Set(ByVal value As Integer)
            _Nb_Photo = value
        End Set
    End Property

    Private _Photo_Perfixe As String
    Property Photo_Perfixe() As String
        Get
            Return _Photo_Perfixe
        End Get
        Set(ByVal value As String)
            _Photo_Perfixe = value
        End Set
    End Property

    Private _Photo_Sufixe As String
    Property Photo_Sufixe() As String
        Get
            Return _Photo_Sufixe
        End Get
        Set(ByVal value As String)
            _Photo_Sufixe = value
        End Set
    End Property

    Private _Numerotation_automatisee As Boolean
    ''' <summary>
    ''' This G-prefixed property reads and writes _Numerotation_automatisee, a field without the
    ''' prefix. GNumerotation_par_module likewise backs onto _Numerotation_par_module, while
    ''' GNumerotation_sur_4_chr keeps the prefix in its field name.
    ''' </summary>
    Property GNumerotation_automatisee() As Boolean
        Get
            Return _Numerotation_automatisee
        End Get
        Set(ByVal value As Boolean)
            _Numerotation_automatisee = value
        End Set
    End Property

    Private _GNumerotation_sur_4_chr As Boolean
    Property GNumerotation_sur_4_chr() As Boolean
        Get
            Return _GNumerotation_sur_4_chr
        End Get
        Set(ByVal value As Boolean)
            _GNumerotation_sur_4_chr = value
        End Set
    End Property

    Private _Numerotation_par_module As Boolean
    Property GNumerotation_par_module() As Boolean
        Get
            Return _Numerotation_par_module
        End Get
        Set(ByVal value As Boolean)
            _Numerotation_par_module = value
        End Set
    End Property


End Class
End Namespace
