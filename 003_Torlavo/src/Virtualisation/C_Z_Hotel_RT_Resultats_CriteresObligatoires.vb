' Same shape as C_Z_Hotel_RT_Resultats_CriteresCarte, with two extra text fields.
Namespace Virtualisation
Class C_Z_Hotel_RT_Resultats_CriteresObligatoires

#Region "Propriétés"
    Property Critere As String
    Property Une_Etoile As String
    Property Deux_Etoiles As String
    Property Trois_Etoiles As String
    Property Quatre_Etoiles As String
    Property Cinq_Etoiles As String
    ''' <summary>
    ''' Nothing in this class links the two conclusions to the star values.
    ''' </summary>
    Property Conclusion_1 As String
    Property Conclusion_2 As String
#End Region

End Class
End Namespace
'Fin de la class C_Z_Hotel_RT_Resultats_CriteresObligatoires
