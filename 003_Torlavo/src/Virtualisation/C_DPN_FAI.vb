' Pairs a ref string with a Criteres string in C_DPN_FAI and holds one shared list of them in
' Liste_DPN_FAI. FAI and FAI_SansCreation get and set the same static field, so a list assigned
' through one is returned by the other. The list is Nothing until assigned.
Imports Torlavo.Fonction_Communes

Namespace Virtualisation
Class C_DPN_FAI
    'Classe contenant les informations d'un type de FAI lié au logiciel
    'Déclarations
    Sub New()

    End Sub
    ''' <summary>
    ''' Both ref and Criteres remain Nothing after this constructor, so set them through their
    ''' properties.
    ''' </summary>
    Sub New(ByVal __ref As String, ByVal __Criteres As String)

    End Sub

    Public Property ref() As String
        Get
            Return _ref
        End Get
        Set(value As String)
            _ref = value
        End Set
    End Property
    Private _ref As String
    Public Property Criteres() As String
        Get
            Return _Criteres
        End Get
        Set(value As String)
            _Criteres = value
        End Set
    End Property
    Private _Criteres As String
End Class
Class Liste_DPN_FAI
    'Classe contenant une liste d'objet C_DPN_FAI
    'Déclarations
    Public Shared Sub Creer_FAI()

    End Sub

    Public Shared Property FAI() As List(Of C_DPN_FAI)
        Get
            Return _FAI
        End Get
        Set(value As List(Of C_DPN_FAI))
            _FAI = value
        End Set
    End Property


    ''' <summary>
    ''' Shares its storage with FAI, and the returned reference is the live shared list, not a copy.
    ''' </summary>
    Public Shared Property FAI_SansCreation() As List(Of C_DPN_FAI)
        Get
            Return _FAI
        End Get
        Set(value As List(Of C_DPN_FAI))
            _FAI = value
        End Set
    End Property

    Private Shared _FAI As List(Of C_DPN_FAI)

End Class
End Namespace
