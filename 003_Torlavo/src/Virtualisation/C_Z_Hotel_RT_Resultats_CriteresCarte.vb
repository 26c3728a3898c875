' Holds one criterion label with a text value for each star level from one to five, all as plain
' strings with no checks or conversion.
Namespace Virtualisation
Class C_Z_Hotel_RT_Resultats_CriteresCarte

#Region "Propriétés"
    Property Critere As String
    Property Une_Etoile As String
    Property Deux_Etoiles As String
    Property Trois_Etoiles As String
    Property Quatre_Etoiles As String
    Property Cinq_Etoiles As String
#End Region

End Class
End Namespace
'Fin de la class C_Z_Hotel_RT_Resultats_CriteresCarte
