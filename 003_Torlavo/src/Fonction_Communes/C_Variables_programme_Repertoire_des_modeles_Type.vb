Imports System.Windows.Forms
Imports Torlavo.Fonction_Communes
Imports System

Namespace Fonction_Communes

    ''' <summary>Types de repertoires des modeles du programme:<para/>
    ''' ->Chemin des modeles
    ''' -> Chemin des modeles Attestations PDF
    ''' </summary>
    Enum C_Variables_programme_Repertoire_des_modeles_Type
        ''' <summary>
        ''' Implicit values 0 to 2 in declaration order; inserting a member renumbers those after
        ''' it.
        ''' </summary>
        Modeles
        Modele_annexes
        Modele_annexes_Attestations_PDF
    End Enum

End Namespace
