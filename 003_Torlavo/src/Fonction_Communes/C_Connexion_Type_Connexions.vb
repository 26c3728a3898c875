' Connection kinds numbered implicitly from 0; an unset value reads as Indefinie.
Imports System.Windows.Forms
Imports Torlavo.Fonction_Communes
Imports System

Namespace Fonction_Communes

    Enum C_Connexion_Type_Connexions
        Indefinie
        Access
        SQLite
        MySQL
    End Enum


End Namespace
