' Declares a shared lookup that takes a software type string and a parameter kind, along with the
' enum of the two kinds.
Namespace Fonction_Communes
Friend Class C_Parametres_variables_logiciel
    Public Shared Function Parametre(_type_logiciel As String, _type_parametres As Parametre_type_parametres) As String
        Return Nothing
    End Function

    Friend Enum Parametre_type_parametres
        repertoire_MAJ
        initiales
    End Enum


End Class
End Namespace
