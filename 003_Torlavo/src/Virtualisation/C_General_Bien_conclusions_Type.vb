' Conclusion categories for a property, with fixed codes that are not contiguous. No member has 1
' to 4, 11 or 20, so casting one of those numbers yields an unnamed value.
Imports System.Data.OleDb
Imports System.Data.SqlTypes
Imports Torlavo.Fonction_Communes


Namespace Virtualisation

#Region "Table Bien"
#Region "Type ConclusionDiagsImmo"
    Enum C_General_Bien_conclusions_Type
        TermitesParasites = 0
        Carrez = 5
        Amiante = 6
        Termites = 7
        DPE = 8
        CREP = 9
        Gaz = 10
        ERNT = 12
        Assainissement = 13
        Piscine = 14
        DTG = 15
        Radon = 16
        Ascenseur = 17
        Elec = 18
        Habitabilite = 19
        EDL = 21
        Incendie = 22
        Handicape = 23
        Pb_eau = 24
    End Enum
#End Region
#End Region


End Namespace
