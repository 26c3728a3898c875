/*
 * Carries thirteen string values for one record, plus id_classement_champs, each behind a get/set
 * property. A static helper orders a list of these records by that key. No value is parsed or
 * checked, so Debut and Fin stay as text.
 */
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
    public class C_Z_Exp_Handicape_ADAP_Etablissement
    {
        /// <summary>
        /// All backing fields are initialised to an empty string, so an unset property reads as ""
        /// and not as null, unless null is assigned.
        /// </summary>
        private string _id_classement_champs = string.Empty;

        private string _ClefComposant = string.Empty;
        /// <summary>
        /// Several backing fields have shorter names than their properties: _Nom is exposed as
        /// Nom_Etablissement and _Departement as Departement_Etablissement, and others follow the
        /// same pattern. A search by property name will not find the field.
        /// </summary>
        private string _Nom = string.Empty;
        private string _Departement = string.Empty;
        private string _Commune = string.Empty;
        private string _Adresse = string.Empty;
        private string _Categorie = string.Empty;
        private string _Type = string.Empty;
        /// <summary>
        /// Debut and Fin are stored as plain strings, so comparing them compares text, not dates.
        /// </summary>
        private string _debut = string.Empty;
        private string _fin = string.Empty;
        private string _No_Bien = string.Empty;
        private string _Lieu_Dit_Bien = string.Empty;
        private string _Boite_Postale_Bien = string.Empty;
        private string _Code_Postale_Bien = string.Empty;


        public string id_classement_champs
        {
            set { _id_classement_champs = value; }
            get { return _id_classement_champs; }
        }


        /// <summary>
        /// Rebinds the ref argument to a new list ordered by id_classement_champs using the default
        /// string comparison. The original list is left as it was, and a null list makes OrderBy
        /// throw ArgumentNullException.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_Exp_Handicape_ADAP_Etablissement> _liste)
        {
            _liste = _liste.OrderBy(a => a.id_classement_champs).ToList<C_Z_Exp_Handicape_ADAP_Etablissement>();
        }

        public C_Z_Exp_Handicape_ADAP_Etablissement()
        {}

        public string ClefComposant
        {
            set { _ClefComposant = value; }
            get { return _ClefComposant; }
        }

        public string Nom_Etablissement
        {
            set { _Nom = value; }
            get { return _Nom; }
        }

        public string Departement_Etablissement
        {
            set { _Departement = value; }
            get { return _Departement; }
        }

        public string Commune_Etablissement
        {
            set { _Commune = value; }
            get { return _Commune; }
        }

        public string Adresse_Etablissement
        {
            set { _Adresse = value; }
            get { return _Adresse; }
        }

        public string Categorie_Etablissement
        {
            set { _Categorie = value; }
            get { return _Categorie; }
        }

        public string Type_Etablissement
        {
            set { _Type = value; }
            get { return _Type; }
        }

        public string Debut
        {
            set { _debut = value; }
            get { return _debut; }
        }

        public string Fin
        {
            set { _fin = value; }
            get { return _fin; }
        }

        public string No_Bien
        {
            set { _No_Bien = value; }
            get { return _No_Bien; }
        }

        public string Lieu_Dit_Bien
        {
            set { _Lieu_Dit_Bien = value; }
            get { return _Lieu_Dit_Bien; }
        }

        public string Boite_Postale_Bien
        {
            set { _Boite_Postale_Bien = value; }
            get { return _Boite_Postale_Bien; }
        }

        public string Code_Postale_Bien
        {
            set { _Code_Postale_Bien = value; }
            get { return _Code_Postale_Bien; }
        }
    }

}
