/*
 * Holds one recommendation record whose fields are all strings, stored and returned as given with
 * no parsing or checks. A static sorter orders a list by Composant, then by Recommandation, and
 * replaces the caller's list through its ref parameter.
 */
using System.Collections.Generic;
using System.Linq;
using System.Web;

namespace Torlavo.Virtualisation
{
    public class C_Z_DPE_2020_Gestion_Entretien
    {
        /// <summary>
        /// Like every field in this class, this starts as null until assigned, so readers must
        /// allow for null text.
        /// </summary>
        private string _enum_amelioration_gestion_id;
        public string enum_amelioration_gestion_id
        {
            get { return _enum_amelioration_gestion_id; }
            set { _enum_amelioration_gestion_id = value; }
        }
        private string _Composant;
        public string Composant
        {
            get { return _Composant; }
            set { _Composant = value; }
        }

        private string _enum_picto_geste_entretien_id;
        public string enum_picto_geste_entretien_id
        {
            get { return _enum_picto_geste_entretien_id; }
            set { _enum_picto_geste_entretien_id = value; }
        }

        private string _Recommandation;
        public string Recommandation
        {
            get { return _Recommandation; }
            set { _Recommandation = value; }
        }

        private string _Conditions;
        public string Conditions
        {
            get { return _Conditions; }
            set { _Conditions = value; }
        }

        private string _VisibleLogiciel;
        public string VisibleLogiciel
        {
            get { return _VisibleLogiciel; }
            set { _VisibleLogiciel = value; }
        }

        private string _Automatique;
        public string Automatique
        {
            get { return _Automatique; }
            set { _Automatique = value; }
        }

        private string _AImprimerAuto;
        public string AImprimerAuto
        {
            get { return _AImprimerAuto; }
            set { _AImprimerAuto = value; }
        }

        private string _AImprimerManuel;
        public string AImprimerManuel
        {
            get { return _AImprimerManuel; }
            set { _AImprimerManuel = value; }
        }

        public bool Present_Rapport()
        {
            // Est-ce qu'il faut afficher cette recommandation dans le rapport ?
            return true;
        }

        /// <summary>
        /// Sorts first by Composant and breaks ties with Recommandation, both with the default
        /// culture-sensitive string comparison that puts nulls first. For example, (B, x), (A, z),
        /// (A, y) become (A, y), (A, z), (B, x). Because a new list is assigned back, other
        /// references to the old list keep the old order.
        /// </summary>
        public static void Trier_Composant_Recommandation(ref List<C_Z_DPE_2020_Gestion_Entretien> _liste)
        {
            _liste = _liste.OrderBy(x => x.Composant).ThenBy(x => x.Recommandation).ToList();
        }
    }
}
