/*
 * Holds one record of eleven text values, each exposed as a plain get/set property over a private
 * string field that starts as null. A static method sorts a list of these records by
 * id_classement_champs. Nothing here checks or converts any value, so callers store and read raw
 * strings.
 */
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
    public class C_Z_Exp_Handicape_ADAP_15797_2
    {
        private string _id_classement_champs;
        private string _ClefComposant;
        private string _Localisation;
        private string _Au_Norme;
        private string _Travaux;
        private string _Derogations_Technique;
        private string _Derogations_Financiere;
        private string _Derogations_Patrimoine;
        private string _Derogations_RefusCopro;
        private string _Notice;
        private string _Explication;

        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }
        }

        /// <summary>
        /// Builds a new sorted list and writes it back through ref. The caller's variable then
        /// points to the new list, while the old list object keeps its order for any other code
        /// that holds it. Keys compare as strings with the default comparer, and null sorts first,
        /// so "10" comes before "9". OrderBy is stable, so equal keys keep their input order. A
        /// null list throws ArgumentNullException.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_Exp_Handicape_ADAP_15797_2> _liste)
        {
            _liste = (from a in _liste
                      orderby a.id_classement_champs
                      select a).ToList();
        }

        /// <summary>
        /// Sets no field, so every property reads null until it is assigned.
        /// </summary>
        public C_Z_Exp_Handicape_ADAP_15797_2()
        { }

        public string ClefComposant
        {
            get { return _ClefComposant; }
            set { _ClefComposant = value; }
        }

        public string Localisation
        {
            get { return _Localisation; }
            set { _Localisation = value; }
        }

        public string Au_Norme
        {
            get { return _Au_Norme; }
            set { _Au_Norme = value; }
        }

        public string Travaux
        {
            get { return _Travaux; }
            set { _Travaux = value; }
        }

        public string Derogations_Technique
        {
            get { return _Derogations_Technique; }
            set { _Derogations_Technique = value; }
        }

        public string Derogations_Financiere
        {
            get { return _Derogations_Financiere; }
            set { _Derogations_Financiere = value; }
        }

        public string Derogations_Patrimoine
        {
            get { return _Derogations_Patrimoine; }
            set { _Derogations_Patrimoine = value; }
        }

        public string Derogations_RefusCopro
        {
            get { return _Derogations_RefusCopro; }
            set { _Derogations_RefusCopro = value; }
        }

        public string Notice
        {
            get { return _Notice; }
            set { _Notice = value; }
        }

        public string Explication
        {
            get { return _Explication; }
            set { _Explication = value; }
        }
    }
}
