' Holds one criterion as text, with a string value for each star level from one to five, plus two
' conclusion strings.
Namespace Virtualisation
Friend Class C_Z_Hotel_VV_Resultats_CriteresObligatoires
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
