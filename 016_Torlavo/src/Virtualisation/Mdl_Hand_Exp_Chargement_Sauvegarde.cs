/*
 * Pairs of static save methods (Sauvegarder or Sauvegarde) and load methods (Charger), each taking
 * a database path and a database name. Every method in the class returns void and has an empty
 * body, so no argument is read, no connection is opened and nothing passes between a save and its
 * matching load. Calling the methods in any order therefore leaves everything as it was, and a
 * null or empty path raises no error.
 */
using System.Windows.Forms;
using RalsaLin.DAO.Mdl_Interop.DAO_Factory;
using RalsaLin.DAO;
using LorbeNex;
using LorbeNex.Diagnostic_Technique;
using LorbeNex.Diagnostic_Technique.Handi_Experimentation;
using LorbeNex.Diagnostic_Technique.Handi_Experimentation.Handi_Experimentation;
using PosteConduite;

namespace Torlavo.Virtualisation
{
    public class Mdl_Hand_Exp_Chargement_Sauvegarde
    {
        /// <summary>
        /// Has no body, so this save and the Pieces and Pieces_Non_Visitees saves have the same
        /// effect: none writes anything.
        /// </summary>
        public static void Sauvegarder_Hand_Exp_Pieces_Toutes(string chemin_base_donnees, string base_de_donnee)
        {
        }
        public static void Sauvegarder_Hand_Exp_Pieces(string chemin_base_donnees, string base_de_donnee)
        {
        }
        public static void Sauvegarder_Hand_Exp_Pieces_Non_Visitees(string chemin_base_donnees, string base_de_donnee)
        {
        }

        public static void Sauvegarder_Hand_Exp_General(string chemin_base_donnees, string base_de_donnee)
        {
        }
        public static void Sauvegarder_Hand_Exp_Reperage(string chemin_base_donnees, string base_de_donnee)
        {
        }
        public static void Sauvegarder_Hand_Exp_Reperage_Avancement(string chemin_base_donnees, string base_de_donnee)
        {
        }
        public static void Sauvegarder_Hand_Exp_Recommandations(string chemin_base_donnees, string base_de_donnee)
        {
        }






        /// <summary>
        /// The six ADAP save methods name their second parameter base_de_donnees, while the
        /// Hand_Exp saves above use base_de_donnee; callers passing named arguments must match each
        /// spelling.
        /// </summary>
        public static void Sauvegarde_ADAP_Annexes(string chemin_base_donnees, string base_de_donnees)
        {

        }
        public static void Sauvegarde_ADAP_Actions_Programmees(string chemin_base_donnees, string base_de_donnees)
        {

        }
        public static void Sauvegarde_ADAP_Etablissement(string chemin_base_donnees, string base_de_donnees)
        {

        }
        public static void Sauvegarde_ADAP_Demandeurs(string chemin_base_donnees, string base_de_donnees)
        {

        }
        public static void Sauvegarde_ADAP_15797_1(string chemin_base_donnees, string base_de_donnees)
        {

        }
        public static void Sauvegarde_ADAP_15797_2(string chemin_base_donnees, string base_de_donnees)
        {
        }



        /// <summary>
        /// Unlike the other loaders, this one names its path parameter chemin_base_de_donnee, which
        /// matters for callers that pass named arguments.
        /// </summary>
        public static void Charger_Hand_Exp_Pieces_Toutes(string chemin_base_de_donnee, string base_de_donnee)
        {

        }


        public static void Charger_Hand_Exp_Pieces(string chemin_base_donnees, string base_de_donnee)
        {

        }
        public static void Charger_Hand_Exp_Pieces_Non_Visitees(string chemin_base_donnees, string base_de_donnee)
        {

        }
        public static void Charger_Hand_Exp_Reperage(string chemin_base_donnees, string base_de_donnee)
        {

        }
        public static void Charger_Hand_Exp_Reperage_Avancement(string chemin_base_donnees, string base_de_donnee)
        {

        }
        public static void Charger_Hand_Exp_General(string chemin_base_donnees, string base_de_donnee)
        {

        }
        public static void Charger_Hand_Exp_Recommandations(string chemin_base_donnees, string base_de_donnee)
        {

        }




        /// <summary>
        /// Like every ADAP loader below, returns void and changes nothing. The loaders are listed
        /// in a different order from the ADAP saves above, but because neither side acts, no
        /// ordering rule follows from that.
        /// </summary>
        public static void Charger_ADAP_Annexes(string chemin_base_donnees, string base_de_donnee)
        {

        }
        public static void Charger_ADAP_Actions_Programmees(string chemin_base_donnees, string base_de_donnee)
        {

        }
        public static void Charger_ADAP_Demandeurs(string chemin_base_donnees, string base_de_donnee)
        {

        }
        public static void Charger_ADAP_Etablissement(string chemin_base_donnees, string base_de_donnee)
        {

        }
        public static void Charger_ADAP_15797_1(string chemin_base_donnees, string base_de_donnee)
        {

        }
        public static void Charger_ADAP_15797_2(string chemin_base_donnees, string base_de_donnee)
        {

        }
    }
}
