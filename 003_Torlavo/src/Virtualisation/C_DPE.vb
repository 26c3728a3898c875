' Two pairs of DPE enums: habitation type and value, and transaction value and name. Within each
' pair, matching names do not always share a number.
Imports System.Data.OleDb
Imports System.Data.SqlTypes
Imports Torlavo.Fonction_Communes

Namespace Virtualisation
#Region "Habitation que DPE"

    Enum C_DPE_Habitation_Type
        Habitation = 1
        Bureau = 2
        Occupation_continue = 3
        Autres = 4
        Centres_Commerciaux = 5
        AutresNeuf = 6
        Copropriété = 7
    End Enum
    ''' <summary>
    ''' Bureau is 4 here but 2 in C_DPE_Habitation_Type, and Copropriété is 8 versus 7, so map
    ''' between them by name.
    ''' </summary>
    Enum C_DPE_Habitation_Valeur
        Maison_Individuelle = 1
        Appartement = 2
        Immeuble_Complet = 3
        Bureau = 4
        Occupation_continue = 5
        Autres = 6
        Centres_Commerciaux = 7
        Copropriété = 8
    End Enum

#End Region

#Region "Autres DPE"

    Enum C_DPE_Autres_Type_transaction_Valeur
        DPE_Vente = 1
        DPE_Location = 2
        DPE_Neuf = 3
        DPE_Public = 4
    End Enum
    Enum C_DPE_Autres_Type_transaction_Nom
        DPE_Vente = 1
        DPE_Location = 2
        DPE_Neuf = 3
        DPE_Public = 4
        ''' <summary>
        ''' DPE = 5 has no counterpart in C_DPE_Autres_Type_transaction_Valeur.
        ''' </summary>
        DPE = 5

    End Enum

#End Region
End Namespace
