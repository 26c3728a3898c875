/*
 * Holds one entry as plain string properties: a sort id, a component key, a label, two keys
 * Clef_Paroie_1 and Clef_Paroie_2, and the text of Pourcentage, Lineaire and Psi. Nothing is
 * parsed or validated, so any arithmetic on the values must convert the strings first. A static
 * helper reorders a list of entries by id_classement_champs and puts a sorted copy in the caller's
 * list variable.
 */
using System.Collections.Generic;
using System.Linq;


namespace Torlavo.Virtualisation
{
    public class C_Z_DPE_2020_PontThermiquesManuels
    {
        public C_Z_DPE_2020_PontThermiquesManuels()
        {

        }
        public C_Z_DPE_2020_PontThermiquesManuels(C_Z_DPE_2020_PontThermiquesManuels _C_Z_DPE_2020_PontThermiquesManuels)
        {

        }


        #region _id_classement_champs 

        private string _id_classement_champs;

        public string id_classement_champs
        {

            get
            {
                return this._id_classement_champs;
            }
            set
            {
                this._id_classement_champs = value;
            }
        }

        /// <summary>
        /// Orders by id_classement_champs with the default string comparison, so "2" and "10" come
        /// out as "10", "2". The sort is stable, so equal ids keep their input order, and null ids
        /// come first.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_DPE_2020_PontThermiquesManuels> _liste)
        {
            // A null list is left null, and an empty list yields a new empty list.
            if (_liste != null)
            {
                // Reassigns the ref parameter to a new list, so any other reference to the
                // original list keeps the old order.
                _liste = _liste
                     .OrderBy(a => a.id_classement_champs)
                     .ToList();
            }
        }




        #endregion

        #region _ClefComposant 

        private string _ClefComposant;

        public string ClefComposant
        {

            get
            {
                return this._ClefComposant;
            }
            set
            {
                this._ClefComposant = value;
            }
        }


        #endregion

        #region _Libelle 

        private string _Libelle;

        public string Libelle
        {

            get
            {
                return this._Libelle;
            }
            set
            {
                this._Libelle = value;
            }
        }

        #endregion

        #region _Pourcentage 

        /// <summary>
        /// Kept as raw text with no range such as 0 to 100 enforced.
        /// </summary>
        private string _Pourcentage;

        public string Pourcentage
        {

            get
            {
                return this._Pourcentage;
            }
            set
            {
                this._Pourcentage = value;
            }
        }


        #endregion

        #region _enum_type_liaison_id 
        private string _enum_type_liaison_id;

        public string enum_type_liaison_id
        {

            get
            {
                return this._enum_type_liaison_id;
            }
            set
            {
                this._enum_type_liaison_id = value;
            }
        }

        #endregion
        #region _Clef_Paroie_1 

        /// <summary>
        /// Clef_Paroie_1 and Clef_Paroie_2 are stored independently. Nothing here checks that both
        /// are set or that they differ.
        /// </summary>
        private string _Clef_Paroie_1;

        public string Clef_Paroie_1
        {

            get
            {
                return this._Clef_Paroie_1;
            }
            set
            {
                this._Clef_Paroie_1 = value;
            }
        }
        #endregion
        #region _Clef_Paroie_2 

        private string _Clef_Paroie_2;

        public string Clef_Paroie_2
        {

            get
            {
                return this._Clef_Paroie_2;
            }
            set
            {
                this._Clef_Paroie_2 = value;
            }
        }
        #endregion



        #region _Lineaire 

        /// <summary>
        /// Lineaire and Psi are plain strings with no format enforced, so converting either to a
        /// number must handle null, empty or non-numeric text.
        /// </summary>
        private string _Lineaire;

        public string Lineaire
        {

            get
            {
                return this._Lineaire;
            }
            set
            {
                this._Lineaire = value;
            }
        }

        #endregion

        #region _Psi 

        private string _Psi;

        public string Psi
        {

            get
            {
                return this._Psi;
            }
            set
            {
                this._Psi = value;
            }
        }


        #endregion

    }
}
