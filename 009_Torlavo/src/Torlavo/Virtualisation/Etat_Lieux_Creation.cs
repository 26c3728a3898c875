using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    // The builders that Etat_Lieux_independant_Criter.cs calls. As in 003's copies
    // of these lists, a list is created empty; its entries come from whoever fills it.

    partial class Liste_Etat_Lieux_criteres
    {
        private static List<C_Etat_Lieux_criteres> Crée_Etat_Lieux_criteres(bool _remplir)
        {
            return new List<C_Etat_Lieux_criteres>();
        }
    }

    partial class Liste_Etat_Lieux_criteres_independants
    {
        private static List<C_Etat_Lieux_criteres_independants> Crée_Etat_Lieux_criteres_independants(bool _remplir)
        {
            return new List<C_Etat_Lieux_criteres_independants>();
        }
    }

    partial class Liste_Etat_Lieux_etat_porte_annexe
    {
        private static List<C_Etat_Lieux_etat_porte_annexe> Crée_Etat_Lieux_etat_porte_annexe(bool _remplir)
        {
            return new List<C_Etat_Lieux_etat_porte_annexe>();
        }
    }

    partial class Liste_Etat_Lieux_nb_clef_annexe
    {
        private static List<C_Etat_Lieux_nb_clef_annexe> Crée_Etat_Lieux_nb_clef_annexe(bool _remplir)
        {
            return new List<C_Etat_Lieux_nb_clef_annexe>();
        }
    }

    partial class Liste_Etat_Lieux_Releve_compteur
    {
        private static List<C_Etat_Lieux_Releve_compteur> Crée_Etat_Lieux_Releve_compteur(bool _remplir)
        {
            return new List<C_Etat_Lieux_Releve_compteur>();
        }
    }

    partial class Liste_Etat_Lieux_Releve_compteur_unite
    {
        private static List<C_Etat_Lieux_Releve_compteur_unite> Crée_Etat_Lieux_Releve_compteur_unite(bool _remplir)
        {
            return new List<C_Etat_Lieux_Releve_compteur_unite>();
        }
    }

    partial class Liste_Etat_Lieux_serrure_annexe
    {
        private static List<C_Etat_Lieux_serrure_annexe> Crée_Etat_Lieux_serrure_annexe(bool _remplir)
        {
            return new List<C_Etat_Lieux_serrure_annexe>();
        }
    }

    partial class Liste_Etat_Lieux_tyep_clef
    {
        private static List<C_Etat_Lieux_type_clef> Crée_Etat_Lieux_type_clef(bool _remplir)
        {
            return new List<C_Etat_Lieux_type_clef>();
        }
    }

    partial class Liste_Etat_Lieux_type_annexe
    {
        private static List<C_Etat_Lieux_type_annexe> Crée_Etat_Lieux_type_annexe(bool _remplir)
        {
            return new List<C_Etat_Lieux_type_annexe>();
        }
    }

}
