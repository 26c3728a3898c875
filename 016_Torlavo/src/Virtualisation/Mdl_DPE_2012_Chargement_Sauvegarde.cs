/*
 * Static load and save methods keyed by a database path and a database name. The two bool loaders
 * always return true, every list-returning method returns null rather than an empty list, and the
 * two void methods return with no effect. No argument is read and no state is shared between
 * calls, so the order of calls does not matter.
 */
using System.Collections.Generic;
using MySql.Data.MySqlClient;
using System.Windows;
using System.Windows.Forms;
using LorbeNex.DPE_2012;
using LorbeNex;
using Newtonsoft.Json;
using RalsaLin.DAO.Mdl_Interop.DAO_Factory;
using RalsaLin.DAO;
using PosteConduite;

namespace Torlavo.Virtualisation
{
    public class Mdl_DPE_2012_Chargement_Sauvegarde
    {


        public static bool Charger_DPE_2012_General( string chemin_base_de_donnee, string base_de_donnee)
        {
            return true;
        }
        public static bool Charger_DPE_2012_General_ERE(string chemin_base_de_donnee, string base_de_donnee)
        {
            return true;
        }
        /// <summary>
        /// Returns null for every type_base value, so a caller that enumerates the result without a
        /// null check throws NullReferenceException.
        /// </summary>
        public static List<C_Z_Dossier_DPE_Composants> Charger_liste_composant_DPE(string chemin_base_de_donnee, string base_de_donnee, string type_base)
        {
            return null;
        }
        public static List<C_Z_Dossier_DPE_Composants> Charger_liste_composant_DPE_OLD(string chemin_base_de_donnee, string base_de_donnee)
        {
            return null;
        }
        public static List<C_Z_DPE_Amelioration> Charger_Liste_Complete_Amelioration(string chemin_base_de_donnee, string base_de_donnee)
        {
            return null;
        }
        public static void Charger_Liste_HSP_Details(string chemin_base_de_donnee, string base_de_donnee)
        {

        }
        public static List<C_Z_DPE_2012_Calcul_Details> Charger_Liste_Complete_Details_Calcul(string chemin_base_de_donnee, string base_de_donnee)
        {
            return null;
        }
        public static List<C_Z_DPE_2012_Calcul_Details> Charger_Details_Calcul(string chemin_base_de_donnee, string base_de_donnee, string _type_de_calcul)
        {
            return null;
        }
        /// <summary>
        /// Returns null instead of a copy, and the list passed as _Details_Calcul is neither read
        /// nor changed.
        /// </summary>
        public static List<C_Z_DPE_2012_Calcul_Details> Copier_Details_Calcul(List<C_Z_DPE_2012_Calcul_Details> _Details_Calcul)
        {
            return null;
        }
        /// <summary>
        /// Empty body, so Txt_num_ademe2 is not written anywhere and the call has no effect.
        /// </summary>
        public static void Sauvegarder_Dans_la_base_centrale_Txt_num_ademe2(string chemin_base_de_donnee, string base_de_donnee, string Txt_num_ademe2)
        { }
    }
}
