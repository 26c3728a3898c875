' Holds one ventilation name per C_General_Type_ventilation object and one shared list of them in
' Liste_General_Type_ventilation. Both shared list properties get and set the same static field,
' so they always return the same list, which is Nothing until a caller assigns one.
Namespace Virtualisation
Class C_General_Type_ventilation
    'Classe contenant les informations d'un type de ventilation lié au logiciel
    'Déclarations
    Sub New()

    End Sub
    ''' <summary>
    ''' The argument is not kept, so Nom is still Nothing after this constructor and has to be set
    ''' through its property.
    ''' </summary>
    Sub New(ByVal __Nom As String)

    End Sub

    Public Property Nom() As String
        Get
            Return _Nom
        End Get
        Set(value As String)
            _Nom = value
        End Set
    End Property
    Private _Nom As String
End Class
Class Liste_General_Type_ventilation
    'Classe contenant une liste d'objet C_General_Type_ventilation
    'Déclarations
    Public Shared Sub Creer_Liste_General_Particules_nom()

    End Sub

    Public Shared Property General_Type_ventilation() As List(Of C_General_Type_ventilation)
        Get
            Return _General_Type_ventilation
        End Get
        Set(value As List(Of C_General_Type_ventilation))
            _General_Type_ventilation = value
        End Set
    End Property


    ''' <summary>
    ''' Backed by the same field as General_Type_ventilation, so changes made through either name
    ''' are visible through both.
    ''' </summary>
    Public Shared Property General_Type_ventilation_SansCreation() As List(Of C_General_Type_ventilation)
        Get
            Return _General_Type_ventilation
        End Get
        Set(value As List(Of C_General_Type_ventilation))
            _General_Type_ventilation = value
        End Set
    End Property

    ''' <summary>
    ''' One static list per application domain, shared by every caller of both properties.
    ''' </summary>
    Private Shared _General_Type_ventilation As List(Of C_General_Type_ventilation)

End Class
End Namespace
