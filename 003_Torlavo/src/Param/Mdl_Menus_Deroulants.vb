Imports System.Data.OleDb
Imports System.Windows.Forms
Imports Torlavo.Formulaire_Communs.Mdl_Variables
Imports TalleFen.Formulaire_Communs.Mdl_Variables

Namespace Param
''' <summary>
''' Module members are implicitly Shared, so both Friend subs can be called from anywhere in the
''' assembly as Param.Name or, with Param imported, by bare name.
''' </summary>
Module Mdl_Menus_Deroulants

    ''' <summary>
    ''' Fills the shared Collection_Classes_MenuDeroulant list.
    ''' </summary>
    Friend Sub Remplir_Collection_Classes_MenuDeroulant()

    End Sub

    Friend Sub Remplir_Collection_Classes_MenuDeroulant_Societe()

    End Sub

End Module
End Namespace
