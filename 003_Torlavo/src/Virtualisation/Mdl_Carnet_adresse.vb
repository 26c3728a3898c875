' Keeps address-book state shared across the program: the selected contact is module-level, so
' every caller reads and writes the same one, and the add routine takes its input controls by
' reference plus an optional Mode_apporteur_affaire switch defaulting to False.
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Net.Mail
Imports Torlavo.Virtualisation
Imports Torlavo.Fonction_Communes

Namespace Virtualisation
Module Mdl_Carnet_adresse

    Public Carnet_adresse_contact_selectionne As C_Contact

    Public Sub Ajouter_Carnet_adresse(ByRef Cmb__Civilite As ComboBox, ByRef Txt__Societe As TextBox, ByRef Txt__Adresse As TextBox,
                                          ByRef Txt__CP As TextBox, ByRef Txt__Ville As ComboBox, ByRef Txt__Pays As ComboBox,
                                          ByRef Txt__Fax As TextBox, ByRef Txt__Tel As TextBox, ByRef Txt__Mail As TextBox, ByRef Txt__contact As TextBox, Optional Mode_apporteur_affaire As Boolean = False)
    End Sub

End Module
End Namespace
