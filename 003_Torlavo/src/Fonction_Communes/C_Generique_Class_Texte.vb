' Holds a pair of free-text strings, criteria and comments, set through the properties or the
' two-argument constructor, and can hand back an independent copy of itself through Clone.
Namespace Fonction_Communes
Friend Class C_Generique_Class_Texte
    Implements ICloneable

    ' DEFINITION DES VARIABLES PROPRES A LA CLASSE
    Private _Criteres As String, _Commentaires As String
    Public Property Criteres As String
        Get
            Return _Criteres
        End Get
        Set(ByVal value As String)
            _Criteres = value
        End Set
    End Property
    Public Property Commentaires As String
        Get
            Return _Commentaires
        End Get
        Set(ByVal value As String)
            _Commentaires = value
        End Set
    End Property
    ''' <summary>
    ''' Leaves both strings as Nothing until the properties are assigned.
    ''' </summary>
    Sub New()

    End Sub
    Sub New(ByVal __criteres As String, ByVal __commentaires As String)
        _Criteres = __criteres
        _Commentaires = __commentaires

    End Sub
    ''' <summary>
    ''' MemberwiseClone copies both string references, and .NET strings are immutable, so setting a
    ''' property on the copy never alters the original.
    ''' </summary>
    Function Clone() As Object Implements ICloneable.Clone
        Return MemberwiseClone()
    End Function

End Class
End Namespace
