' Four modes numbered implicitly 0 to 3, so V9_Version_TORLAVO holds 3, not 9. An unset value
' reads as V1_Version_Simple.
Imports System.Windows.Forms
Imports Torlavo.Fonction_Communes
Imports System

Namespace Fonction_Communes

    ''' <summary>Mode utilise pour le programme
    ''' </summary>

    Enum C_Mode_Version_Logiciel
        V1_Version_Simple
        V2_Version_Business
        V3_Version_Premium
        V9_Version_TORLAVO
    End Enum

End Namespace
