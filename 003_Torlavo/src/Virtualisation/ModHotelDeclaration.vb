' Plain data holders with no behaviour: every member is an auto-implemented String property, so
' values start as Nothing and are stored without checks or conversion.
Namespace Virtualisation
''' <summary>
''' Same Critere-plus-five-star-column layout as the class below, with two extra conclusion fields.
''' </summary>
Class C_Z_Hotel_VRT_Resultats_CriteresObligatoires
 	Public Property Critere As String
	Public Property Une_Etoile As String
	Public Property Deux_Etoiles As String 
	Public Property Trois_Etoiles As String   
	Public Property Quatre_Etoiles As String
	Public Property Cinq_Etoiles As String
    Public Property Conclusion_1 As String
    Public Property Conclusion_2 As String
End Class
Class C_Z_Hotel_VRT_Resultats_CriteresCarte
 	Public Property Critere As String
	Public Property Une_Etoile As String
	Public Property Deux_Etoiles As String 
	Public Property Trois_Etoiles As String   
	Public Property Quatre_Etoiles As String
     
    Public Property Cinq_Etoiles As String
End Class
''' <summary>
''' Holds a ref and two untyped data strings.
''' </summary>
Class C_Z_Hotel_General_Type_Mission
 	Public Property ref As String
	Public Property Data_1 As String
    Public Property Data_2 As String

End Class
End Namespace
