' Keeps one observation text per C_Assainissement_Observations object and one shared list of such
' objects in Liste_Assainissement_Observations. Both shared list properties read and write the
' same private field, so a list assigned through either one is what the other returns. The list is
' Nothing until some caller assigns one.
Namespace Virtualisation
Class C_Assainissement_Observations
    'Classe contenant les informations d'un type d'Observations lié au logiciel
    'Déclarations
    Sub New()

    End Sub
    Sub New(ByVal __Document As String)

    End Sub

    ''' <summary>
    ''' Nothing after construction, because neither constructor assigns it; fill it through this
    ''' setter.
    ''' </summary>
    Public Property Observations As String
        Get
            Return _Observations
        End Get
        Set(value As String)
            _Observations = value
        End Set
    End Property
    Private _Observations As String

End Class
Class Liste_Assainissement_Observations
    'Classe contenant une liste d'objet C_Assainissement_Observations
    'Déclarations
    Public Shared Sub Creer_Liste_Assainissement_Observations()

    End Sub

    Public Shared Property Assainissement_Observations() As List(Of C_Assainissement_Observations)
        Get
            Return _Assainissement_Observations
        End Get
        Set(value As List(Of C_Assainissement_Observations))
            _Assainissement_Observations = value
        End Set
    End Property


    ''' <summary>
    ''' Uses the same storage as Assainissement_Observations, and the getter hands back the shared
    ''' reference, so any change made to the returned list is seen by every reader.
    ''' </summary>
    Public Shared Property Assainissement_Observations_SansCreation() As List(Of C_Assainissement_Observations)
        Get
            Return _Assainissement_Observations
        End Get
        Set(value As List(Of C_Assainissement_Observations))
            _Assainissement_Observations = value
        End Set
    End Property

    Private Shared _Assainissement_Observations As List(Of C_Assainissement_Observations)

End Class
End Namespace
