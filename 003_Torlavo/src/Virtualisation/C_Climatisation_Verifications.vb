' Pairs an Index string with a verification text in C_Climatisation_Verifications and keeps one
' shared list of them in Liste_Climatisation_Verifications. The two shared properties read and
' write one private field, so setting either one replaces the list for all callers. The list reads
' Nothing until it is assigned, and Index values are not checked for order or duplicates.
Namespace Virtualisation
Class C_Climatisation_Verifications
    'Classe contenant les informations d'un type de Vérifications lié au logiciel
    'Déclarations
    Sub New()

    End Sub
    ''' <summary>
    ''' Neither Index nor Verifications is assigned here, so both stay Nothing until set through
    ''' their properties.
    ''' </summary>
    Sub New(ByVal __Index As String, ByVal __Document As String)

    End Sub

    Public Property Index As String
        Get
            Return _Index
        End Get
        Set(value As String)
            _Index = value
        End Set
    End Property
    Private _Index As String
    Public Property Verifications As String
        Get
            Return _Verifications
        End Get
        Set(value As String)
            _Verifications = value
        End Set
    End Property
    Private _Verifications As String

End Class
Class Liste_Climatisation_Verifications
    'Classe contenant une liste d'objet C_Climatisation_Verifications
    'Déclarations
    Public Shared Sub Creer_Liste_Climatisation_Verifications()

    End Sub

    Public Shared Property Climatisation_Verifications() As List(Of C_Climatisation_Verifications)
        Get
            Return _Climatisation_Verifications
        End Get
        Set(value As List(Of C_Climatisation_Verifications))
            _Climatisation_Verifications = value
        End Set
    End Property


    Public Shared Property Climatisation_Verifications_SansCreation() As List(Of C_Climatisation_Verifications)
        Get
            Return _Climatisation_Verifications
        End Get
        Set(value As List(Of C_Climatisation_Verifications))
            _Climatisation_Verifications = value
        End Set
    End Property

    ''' <summary>
    ''' Static backing shared by both list properties, so there is exactly one list per application
    ''' domain.
    ''' </summary>
    Private Shared _Climatisation_Verifications As List(Of C_Climatisation_Verifications)

End Class
End Namespace
