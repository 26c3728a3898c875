using Torlavo.OutilsADP.Common.BDD.Controlleur;
using System;
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class Liste_General_CP_FR
    {
        static string nom_bdd_cp;
        static List<C_General_CP> _General_CP;

        /// <summary>
        /// Runs once before the class is first used and reads the resource key into nom_bdd_cp. The
        /// build method does not read this field.
        /// </summary>
        static Liste_General_CP_FR()
        {
            nom_bdd_cp = OutilsADP.Common.Ressources.Get("liste__General_CP_FR_nom_bdd_cp");
        }
        public static void Creer_General_CP()
        {

            List <pour_general_cp> listetempo = pour_general_cp.SelectAll();

            // Assigned through the property before the loop, so later General_CP reads return this
            // list instead of calling Creer_General_CP again. If a row throws during the loop, the
            // field keeps the rows added so far and is not rebuilt on the next read.
            General_CP = new List<C_General_CP>();

            foreach (pour_general_cp uneligne in listetempo)
            {
                C_General_CP Generl_cp = new C_General_CP();
                // The key is built from the numeric id. When id is text, "075" gives "cp75", and
                // non-numeric text throws FormatException.
                Generl_cp.Champ = "cp" + Convert.ToInt32(uneligne.id);
                Generl_cp.Nom = uneligne.nom_ville;
                Generl_cp.idCommune = uneligne.id_commune_insee;
                Generl_cp.nomCommune = uneligne.nom;
                Generl_cp.surface = Convert.ToDouble(uneligne.surface);
                Generl_cp.PopUlobby = uneligne.pop_ulobby;
                Generl_cp.departement = uneligne.nom_dept;
                Generl_cp.arrondissement = uneligne.nom_arrond;
                Generl_cp.commune_rattachee = uneligne.nom_com_rat;
                Generl_cp.altitude_maximal = uneligne.alt_max;
                Generl_cp.altitude_disponible = uneligne.alt_dispo;
                Generl_cp.departement = uneligne.nom_dept;
                Generl_cp.zclim_rt2012 = uneligne.zclim;
                Generl_cp.iclim_tv = uneligne.iclim_tv;
                Generl_cp.edi_iva_cp = uneligne.edi_iva_cp;
                Generl_cp.str_iclim_tv = uneligne.str_iclim_tv;

                Generl_cp.ean_nor = uneligne.ean;
                Generl_cp.ean_aut = "";
                Generl_cp.ean_supp = "";

                // Replace turns a decimal comma into a point, so "12,5" becomes "12.5". The value
                // stays a string, and a null column throws NullReferenceException.
                Generl_cp.HH_hiverJ_maisonInt_maisonBasse_appInt_appBas = uneligne.HH_hiverJ_maisonInt_maisonBasse_appInt_appBas.Replace(",", ".");
                Generl_cp.DH_hiverJ_maisonInt_maisonBasse_appInt_appBas = uneligne.DH_hiverJ_maisonInt_maisonBasse_appInt_appBas.Replace(",", ".");
                Generl_cp.Cdeg_ref_hive_maisonInt_maisonBasse_appInt_appBas = uneligne.Cdeg_ref_hive_maisonInt_maisonBasse_appInt_appBas.Replace(",", ".");

                Generl_cp.Tbase = Convert.ToDouble(uneligne.tbase);
                Generl_cp.tbase_hsr_thr_e949 = Convert.ToDouble(uneligne.tbase_hsr_thr_e949);
                Generl_cp.tbase_hr_thr_e949 = Convert.ToDouble(uneligne.tbase_hr_thr_e949);
                Generl_cp.Tbase1 = Convert.ToDouble(uneligne.tbase1);

                Generl_cp.Tbase2 = Convert.ToDouble(uneligne.tbase2);
                Generl_cp.Tbase3 = Convert.ToDouble(uneligne.tbase3);
                Generl_cp.Text = Convert.ToDouble(uneligne.text);
                Generl_cp.ValeurCirconeBH = uneligne.valeurcirconebh.Replace(",", ".");
                Generl_cp.ValeurCirconeH = uneligne.valeurcirconeh.Replace(",", ".");
                Generl_cp.ValeurCirconeMH = uneligne.valeurcirconemh.Replace(",", ".");
                Generl_cp.ValeurCirconeMT = uneligne.valeurcirconemt.Replace(",", ".");
                Generl_cp.ValeurCirconeT = uneligne.valeurcirconet.Replace(",", ".");

                General_CP.Add(Generl_cp);
            }
        }

        public static void Sauver_Base_Ville_Specifique(List<C_General_CP> __General_CP)
        {
        }

        public static List<C_General_CP> General_CP
        {
            get
            {
                if (_General_CP == null)
                    Creer_General_CP();
                return _General_CP;
            }
            set
            {
                _General_CP = value;
            }

        }
    }
}
