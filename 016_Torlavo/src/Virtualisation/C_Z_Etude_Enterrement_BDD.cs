/*
 * Declares a record of text fields plus an integer distance and a text distance, with static
 * helpers that reorder a list by either of two string keys, and a class of fifteen static label
 * strings. The static constructor fills each label once by passing a fixed French text through
 * Décrypter.R_MS. The runtime runs that constructor before the first read of any of these fields,
 * so every label has been assigned by the time any one is read. The labels come in three distance
 * bands for each Basol and Basias group, plus three general site groupings.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Torlavo.CommonTorlavo;
using System.Data.SQLite;
using System.Resources;
using MySql.Data.MySqlClient;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Classe Z_ERNT_ERPS
    /// </summary>
    public class C_Z_ERNT_ERPS
    {

        string _id_classement_champs;
        public string id_classement_champs { get => _id_classement_champs; set => _id_classement_champs = value; }

        /// <summary>
        /// Replaces the caller's list with a new, stably sorted list ordered by
        /// id_classement_champs, with nulls first; the list object passed in keeps its original
        /// order.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_ERNT_ERPS> _liste)
        {
            IOrderedEnumerable<C_Z_ERNT_ERPS> tempListeTrie = from ct in _liste orderby ct.id_classement_champs select ct;
            _liste = tempListeTrie.ToList<C_Z_ERNT_ERPS>();
        }

        /// <summary>
        /// Orders by the text form of the distance, not by the int Distance, so values compare
        /// character by character: "1000" sorts before "200" because '1' precedes '2'.
        /// </summary>
        public static void Trier_Distance_Txt(ref List<C_Z_ERNT_ERPS> _liste)
        {
            IOrderedEnumerable<C_Z_ERNT_ERPS> tempListeTrie = from ct in _liste orderby ct.Distance_Txt select ct;
            _liste = tempListeTrie.ToList<C_Z_ERNT_ERPS>();
        }

        string _ClefComposant, _Type, _Nom, _Activite,_Adresse,_Repere;
        /// <summary>
        /// Distance and Distance_Txt are set independently, and nothing here derives one from the
        /// other; Distance defaults to 0.
        /// </summary>
        int _Distance;
        string _Distance_Txt;

        public C_Z_ERNT_ERPS() {

        }

        public string ClefComposant { get => _ClefComposant; set => _ClefComposant = value; }
        public string Type { get => _Type; set => _Type = value; }
        public string Nom { get => _Nom; set => _Nom = value; }
        public string Repere { get => _Repere; set => _Repere = value; }
        public string Activite { get => _Activite; set => _Activite = value; }
        public string Adresse { get => _Adresse; set => _Adresse = value; }
        public int Distance { get => _Distance; set => _Distance = value; }
        public string Distance_Txt { get => _Distance_Txt; set => _Distance_Txt = value; }

        
    }

    /// <summary>
    /// Classe Z_ERNT_ERPS_TYPES
    /// </summary>
    public class C_Z_ERNT_ERPS_TYPES
    {
        /// <summary>
        /// These fields are public and writable, so any code can replace a label after the static
        /// constructor has set it.
        /// </summary>
        public static string BASOL_200m;
        public static string BASOL_500m;
        public static string BASOL_xxxm;
        public static string BASIAS_200m_en_activité;
        public static string BASIAS_500m_en_activité;
        public static string BASIAS_xxxm_en_activité;
        public static string BASIAS_200m_activité_terminée;
        public static string BASIAS_500m_activité_terminée;
        public static string BASIAS_xxxm_activité_terminée;
        public static string BASIAS_200m_activité_inconnue;
        public static string BASIAS_500m_activité_inconnue;
        public static string BASIAS_xxxm_activité_inconnue;
        public static string Sites_inf_200;
        public static string Sites_inf_500;
        public static string Sites_Autres;

        /// <summary>
        /// Runs once per application domain, before the first access to any static field; if a call
        /// here throws, every later access to the type fails with TypeInitializationException.
        /// </summary>
        static C_Z_ERNT_ERPS_TYPES() {
            BASOL_200m = Décrypter.R_MS("Basol (200 m)");
            BASOL_500m = Décrypter.R_MS("Basol (entre 200 et 500 m)");
            BASOL_xxxm = Décrypter.R_MS("Basol (xxx m)");

            BASIAS_200m_en_activité = Décrypter.R_MS("Basias (200 m) - Sites pollués potentiels ou avérés - En activité");
            BASIAS_500m_en_activité = Décrypter.R_MS("Basias (entre 200 et 500 m) - Sites pollués potentiels ou avérés - En activité");
            BASIAS_xxxm_en_activité = Décrypter.R_MS("Basias (en dehors de la zone 500m) - Sites pollués potentiels ou avérés - En activité");

            BASIAS_200m_activité_terminée = Décrypter.R_MS("Basias (200 m) - Sites pollués potentiels ou avérés - En activité terminée");
            BASIAS_500m_activité_terminée = Décrypter.R_MS("Basias (entre 200 et 500 m) - Sites pollués potentiels ou avérés - En activité terminée");
            BASIAS_xxxm_activité_terminée = Décrypter.R_MS("Basias (en dehors de la zone 500m) - Sites pollués potentiels ou avérés - En activité terminée");

            BASIAS_200m_activité_inconnue = Décrypter.R_MS("Basias (200 m) - Sites pollués potentiels ou avérés - Etat inconnu");
            BASIAS_500m_activité_inconnue = Décrypter.R_MS("Basias (entre 200 et 500 m) - Sites pollués potentiels ou avérés - Etat inconnu");
            BASIAS_xxxm_activité_inconnue = Décrypter.R_MS("Basias (en dehors de la zone 500m) - Sites pollués potentiels ou avérés - Etat inconnu");

            Sites_inf_200 = Décrypter.R_MS("Les sites et sols pollué ou potentiellement pollué");
            Sites_inf_500 = Décrypter.R_MS("Sites industriels situés à moins de 500 m");
            Sites_Autres = Décrypter.R_MS("Autres sites");
        }
    }
}
