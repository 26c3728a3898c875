' Holds one recommendation text per C_Climatisation_Recommandations object and one shared list of
' them in Liste_Climatisation_Recommandations. Both list properties get and set the same static
' field, so the two names are interchangeable views of one list, which stays Nothing until a
' caller assigns it.
Namespace Virtualisation
Class C_Climatisation_Recommandations
    'Classe contenant les informations d'un type de Recommandations lié au logiciel
    'Déclarations
    Sub New()

    End Sub
    ''' <summary>
    ''' The argument is not stored, and Recommandations remains Nothing until it is set through the
    ''' property.
    ''' </summary>
    Sub New(ByVal __Document As String)

    End Sub

    Public Property Recommandations As String
        Get
            Return _Recommandations
        End Get
        Set(value As String)
            _Recommandations = value
        End Set
    End Property
    Private _Recommandations As String

End Class
Class Liste_Climatisation_Recommandations
    'Classe contenant une liste d'objet C_Climatisation_Recommandations
    'Déclarations
    Public Shared Sub Creer_Liste_Climatisation_Recommandations()

    End Sub

    Public Shared Property Climatisation_Recommandations() As List(Of C_Climatisation_Recommandations)
        Get
            Return _Climatisation_Recommandations
        End Get
        Set(value As List(Of C_Climatisation_Recommandations))
            _Climatisation_Recommandations = value
        End Set
    End Property


    ''' <summary>
    ''' Returns the same reference as Climatisation_Recommandations, so items added through either
    ''' name are visible through both.
    ''' </summary>
    Public Shared Property Climatisation_Recommandations_SansCreation() As List(Of C_Climatisation_Recommandations)
        Get
            Return _Climatisation_Recommandations
        End Get
        Set(value As List(Of C_Climatisation_Recommandations))
            _Climatisation_Recommandations = value
        End Set
    End Property

    Private Shared _Climatisation_Recommandations As List(Of C_Climatisation_Recommandations)

End Class
End Namespace
