' Defines the language and country enumerations and two module-wide variables that hold the
' current choice, starting at French and France. Any code in the process can read or change them.
Namespace Torlavo.Fonction_Communes
Public Module C_Langues_Logiciel
#Region "Module Langues du logiciel"

    'Combo des langues
    Public Enum C_Langue_Logiciel
        Francais
        Anglais
        Espagnol
    End Enum


    Public Enum C_Pays_Logiciel
        France
        USA
        Espagne
        CANADA
        England
        Mexico
        Belgium
        Italy
        Switzerland
        Deutschland
    End Enum

#End Region

    Public Langue_Programme As C_Langue_Logiciel = C_Langue_Logiciel.Francais

    Public Pays_Programme As C_Pays_Logiciel = C_Pays_Logiciel.France
End Module
End Namespace
