Namespace Virtualisation
    ''' <summary>
    ''' Classe permettant la saisie des détails des ponts thermiques
    ''' </summary>
    Class C_DPE2020_Ponts_Thermiques

        ''' <summary>
        ''' This is free text with no validation. Nothing in this class prevents duplicates or a
        ''' Nothing value.
        ''' </summary>
        Public Property code_pont_thermiques As String
        ''' <summary>
        ''' This flag is kept as a String, so its reader and writer must agree on the text used for
        ''' true and false.
        ''' </summary>
        Public Property pont_thermiques_manuellement_uniquement As String
        ''' <summary>
        ''' Propriétés qui permet de signifier au logiciel qu'il y a une saisie complementaire ailleurs à prendre en compte dans l'affichage
        ''' </summary>
        Public Property verif_icone As String
        ''' <summary>
        ''' reception du fichier xml avec les données du résultat du calcul
        ''' </summary>
        Public Property Calcul_Composant_xml As String

        ''' <summary>
        ''' propriété permettant de vérifier si le composant a déjà une fiche technique
        ''' </summary>
        Public Property data_fiche_technique As String

    End Class
End Namespace
