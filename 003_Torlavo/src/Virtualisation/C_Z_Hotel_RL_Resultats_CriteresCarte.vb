' Pairs one criterion's text with a string value for each star rating, one through five.
Namespace Virtualisation
Friend Class C_Z_Hotel_RL_Resultats_CriteresCarte
    Property Critere As String
    Property Une_Etoile As String
    Property Deux_Etoiles As String
    Property Trois_Etoiles As String
    Property Quatre_Etoiles As String
    Property Cinq_Etoiles As String
End Class
End Namespace
