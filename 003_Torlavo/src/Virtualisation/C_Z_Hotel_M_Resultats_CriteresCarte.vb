' Two plain data holders with no logic or validation: each row pairs a criterion with one string
' per star-named column, and all values stay as text.
Namespace Virtualisation
''' <summary>
''' Same shape as C_Z_Hotel_M_Resultats_CriteresCarte, plus two conclusion strings.
''' </summary>
Class C_Z_Hotel_M_Resultats_CriteresObligatoires
    Public Property Critere As String
    Public Property Une_Etoile As String
    Public Property Deux_Etoiles As String
    Public Property Trois_Etoiles As String
    Public Property Quatre_Etoiles As String
    Public Property Cinq_Etoiles As String
    ''' <summary>
    ''' All properties are String, so callers must parse any numeric content themselves.
    ''' </summary>
    Public Property Conclusion_1 As String
    Public Property Conclusion_2 As String
End Class
Class C_Z_Hotel_M_Resultats_CriteresCarte
    Public Property Critere As String
    Public Property Une_Etoile As String
    Public Property Deux_Etoiles As String
    Public Property Trois_Etoiles As String
    Public Property Quatre_Etoiles As String
    Public Property Cinq_Etoiles As String
End Class
End Namespace
