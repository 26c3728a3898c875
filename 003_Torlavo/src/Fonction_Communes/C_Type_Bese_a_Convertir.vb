' Local and Distant are explicit; Cloud follows implicitly as 2.
Imports System.Windows.Forms
Imports Torlavo.Fonction_Communes
Imports System

Namespace Fonction_Communes

    Enum C_Type_Bese_a_Convertir
        Local = 0
        Distant = 1
        Cloud
    End Enum

End Namespace
