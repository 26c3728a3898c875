/*
 * Describes installation records with string fields plus an integer distance, offers a static
 * helper that swaps a list of them for a copy ordered by its classement key, and adds a class of
 * six named string values.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
    public class C_Z_ERNT_ICPE
    {
        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }
        }

        public static void Trier_id_classement_champs(ref List<C_Z_ERNT_ICPE> _liste)
        {
            // The key is a string, so the order is by text, not number: keys "2", "10", "1" become
            // "1", "10", "2". Null keys sort first, and the caller's ref variable receives the new
            // list.
            _liste = _liste.OrderBy(a => a.id_classement_champs).ToList();
        }

        public C_Z_ERNT_ICPE()
        {

        }

        public string ClefComposant { get => _ClefComposant; set => _ClefComposant = value; }
        public string Type { get => _Type; set => _Type = value; }
        public string Nom { get => _Nom; set => _Nom = value; }
        public string Activite { get => _Activite; set => _Activite = value; }
        public string Adresse { get => _Adresse; set => _Adresse = value; }
        public string Repere { get => _Repere; set => _Repere = value; }
        /// <summary>
        /// Unlike the other fields this is an int, so a record whose distance was never set reports
        /// 0 rather than null.
        /// </summary>
        public int Distance { get => _Distance; set => _Distance = value; }
        public string Priorite { get => _Priorite; set => _Priorite = value; }
        public string REGIME { get => _REGIME; set => _REGIME = value; }
        public string SITUATION { get => _SITUATION; set => _SITUATION = value; }
        public string SEVESO { get => _SEVESO; set => _SEVESO = value; }
        public string ETAT { get => _ETAT; set => _ETAT = value; }

        private string _id_classement_champs;
        private string _ClefComposant;
        private string _Type;
        private string _Nom;
        private string _Activite;
        private string _Adresse;
        private string _Repere;
        private int _Distance;
        private string _Priorite;
        private string _REGIME;
        private string _SITUATION;
        private string _SEVESO;
        private string _ETAT;
    }

    public class C_Z_ERNT_ICPE_TYPES
    {
        /// <summary>
        /// Each of these static fields holds text equal to its own name.
        /// </summary>
        public static string NonSEVESO = "NonSEVESO";
        public static string SEVESO = "SEVESO";
        public static string CARRIERE = "CARRIERE";
        public static string BOVIN = "BOVIN";
        public static string PORC = "PORC";
        public static string VOLAILLE = "VOLAILLE";
    }
}
