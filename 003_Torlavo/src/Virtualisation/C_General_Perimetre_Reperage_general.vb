' Holds two text values, Reference and NomType, each kept in a private field and read or replaced
' through a matching property that stores the given string unchanged, with no checks.
Namespace Virtualisation
Class C_General_Perimetre_Reperage_general

  Private _Reference As String
  Private _NomType As String

  Public Sub New()

  End Sub

  Public Sub New(ByVal __Reference As String, ByVal __NomType As String)

  End Sub

  Public Property Reference() As String
    Get
      Return Me._Reference
    End Get
    Set(ByVal value As String)
      Me._Reference = value
    End Set
  End Property

  Public Property NomType() As String
    Get
      Return Me._NomType
    End Get
    Set(ByVal value As String)
      Me._NomType = value
    End Set
  End Property


End Class
End Namespace
