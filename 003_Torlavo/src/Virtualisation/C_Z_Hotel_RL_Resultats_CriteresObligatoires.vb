' Pairs one criterion's text with a string for each star rating, one through five, plus two
' separate conclusion strings.
Namespace Virtualisation
Friend Class C_Z_Hotel_RL_Resultats_CriteresObligatoires
    Property Critere As String
    Property Une_Etoile As String
    Property Deux_Etoiles As String
    Property Trois_Etoiles As String
    Property Quatre_Etoiles As String
    Property Cinq_Etoiles As String

    Property Conclusion_1 As String
    Property Conclusion_2 As String
End Class
End Namespace
