using System;
using System.Collections.Generic;
using Torlavo.Fonction_Communes;

// What C_DPE2020_Ecs_Details reads of the DPE 2020 calculation engine (its shared state C_DPE2020_Inter
// and RootCalcul, its lists and the library Torlavo.BiblioDPE2020): only the values it reads, held as the
// engine's state (zero until a calculation sets them), and the two small rules it calls.
namespace Torlavo.Virtualisation
{
    /// <summary>Errors of the hot-water details, recorded as the other errors (Mdl_Debug).</summary>
    public static class C_Erreurs_ECS
    {
        public static void Erreur_dates(string message, int code, string origine)
        {
            Mdl_Debug.Message_erreur(origine + " (" + code + ") : " + message);
        }
    }

    /// <summary>The calculation's shared state: the building's outline (_contours_).</summary>
    public class C_DPE2020_Inter
    {
        public static C_DPE2020_Inter I = new C_DPE2020_Inter();
        public C_DPE2020_Contours _contours_ = new C_DPE2020_Contours();
    }

    public class C_DPE2020_Contours
    {
        public double CERQUAL_ECS_PONDERATION_ECS_REF_SYS;
        public double Mur_murdonnelum;
        public double mur_mitoyen_1;
        public double surface_deperditive;
        public double est_logement;
        public double Pc_loc_brut_post_h_depl;
        public double Pc_loc_brut_NB_INSTALL;
    }

    /// <summary>The calculation's entries: type of DPE, number of dwellings, heating installations.</summary>
    public class RootCalcul
    {
        public static RootCalcul I = new RootCalcul();
        public string Cmb_Type_DPE = "";
        public double Txt_Nb_Installations_contigues_chauffage;
        public double Nb_appartements;

        /// <summary>The number of dwellings the DPE of this type covers.</summary>
        public double Cmb_nb_appart_Html(string type_dpe)
        {
            return Nb_appartements;
        }
    }

    /// <summary>The hot-water combustion generators found by the calculation.</summary>
    public class IX_DPE2020_Ecs_conbustion_info_liste : List<C_DPE2020_Chauffage_details_Generateur>
    {
        public static IX_DPE2020_Ecs_conbustion_info_liste I = new IX_DPE2020_Ecs_conbustion_info_liste();
    }

    public static class C_DPE2020_Utilitaires
    {
        /// <summary>A number of dwellings of a sample, rounded up to a whole dwelling.</summary>
        public static double Arrondi_sup_ou_moins_10_ou_plus_dix(double valeur)
        {
            return Math.Ceiling(valeur);
        }
    }
}

namespace Torlavo.BiblioDPE2020.Test_DPE2020
{
    public class IX_DPE2020_Exp_Html_DPE_Calcul
    {
        public static IX_DPE2020_Exp_Html_DPE_Calcul IX_DPE = new IX_DPE2020_Exp_Html_DPE_Calcul();

        /// <summary>The number of heating installations of the building (one until the calculation sets it).</summary>
        public double Nb_installations = 1;

        /// <summary>The share of the building's dwellings served by each installation.</summary>
        public Resultat F_sous_reserve(double nb_appartements)
        {
            return new Resultat { Frac_Log_par_inst = Nb_installations > 0 ? nb_appartements / Nb_installations : nb_appartements };
        }

        public class Resultat
        {
            public double Frac_Log_par_inst;
        }
    }
}
