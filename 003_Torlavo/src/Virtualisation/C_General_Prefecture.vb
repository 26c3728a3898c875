' Public record with a Long id and eight string fields; it has only an empty constructor, so its
' properties are set after creation.
Namespace Virtualisation
Public Class C_General_Prefecture
    Public Property id As Long
    Public Property num_departement As String
    Public Property Departement As String
    Public Property Prefet As String
    Public Property Adresse As String
    Public Property CP As String
    Public Property Ville As String
    Public Property Telephone As String
    Public Property Mail As String

    Public Sub New()
    End Sub
End Class
End Namespace
