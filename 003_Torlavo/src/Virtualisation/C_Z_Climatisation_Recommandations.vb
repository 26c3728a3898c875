' Carries recommendation texts for one building component, keyed by ClefComposantBatiment: eight
' general fields and six numbered complementary ones, all String and without logic.
Namespace Virtualisation
Friend Class C_Z_Climatisation_Recommandations

#Region "Déclaration des variables"

    Property ClefComposantBatiment As String
    Property Generale_Documentation As String
    Property Generale_EquipementClim As String
    Property Generale_ReseauDistrib As String
    Property Generale_Systeme_Centrales As String
    Property Generale_Systeme_Locaux As String
    Property Generale_EntreesAir As String
    Property Generale_Reglages As String
    Property Generale_Ameliorations As String
    ''' <summary>
    ''' The complementary slots are six separate properties rather than a collection, so a seventh
    ''' needs a new property here.
    ''' </summary>
    Property Complementaire_1 As String
    Property Complementaire_2 As String
    Property Complementaire_3 As String
    Property Complementaire_4 As String
    Property Complementaire_5 As String
    Property Complementaire_6 As String

#End Region

End Class
End Namespace
