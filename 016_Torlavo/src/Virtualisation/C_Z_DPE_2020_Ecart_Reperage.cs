/*
 * Holds one entry as plain string properties, none parsed or checked, plus a static helper that
 * reorders a list of entries by id_classement_champs. Callers fill entries through the setters and
 * pass their list by reference to the helper, which puts a sorted copy in its place.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
    public class C_Z_DPE_2020_Ecart_Reperage
    {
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
        /// Sorts by id_classement_champs as text with the default string comparison, not
        /// numerically: ids "2" and "10" come out as "10", "2". OrderBy is stable, so entries with
        /// equal ids keep their relative order, and null ids sort first.
        /// </summary>
        public static void Trier_id_classement_champs(ref List<C_Z_DPE_2020_Ecart_Reperage> _liste)
        {
            // A null list stays null instead of throwing, and an empty list becomes a new empty
            // list.
            if (_liste != null)
            {
                // Assigns a new list to the ref parameter, so any other reference to the original
                // list still sees the old order.
                _liste = _liste
                     .OrderBy(a => a.id_classement_champs)
                     .ToList();
            }
        }




        #endregion

        public C_Z_DPE_2020_Ecart_Reperage()
        {

        }
        public C_Z_DPE_2020_Ecart_Reperage(C_Z_DPE_2020_Ecart_Reperage element)
        {

        }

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

        #region _Observation 

        private string _Observation;

        public string Observation
        {

            get
            {
                return this._Observation;
            }
            set
            {
                this._Observation = value;
            }
        }

        #endregion

        #region _Type 

        private string _Type;

        public string Type
        {

            get
            {
                return this._Type;
            }
            set
            {
                this._Type = value;
            }
        }

        #endregion

        #region _Oui 

        /// <summary>
        /// Oui, Oui_Auto and Non are independent strings, and nothing here keeps them consistent.
        /// </summary>
        private string _Oui;

        public string Oui
        {

            get
            {
                return this._Oui;
            }
            set
            {
                this._Oui = value;
            }
        }

        #endregion
        #region _Oui_Auto

        private string _Oui_Auto;

        public string Oui_Auto
        {

            get
            {
                return this._Oui_Auto;
            }
            set
            {
                this._Oui_Auto = value;
            }
        }

        #endregion
        #region _Non 

        private string _Non;

        public string Non
        {

            get
            {
                return this._Non;
            }
            set
            {
                this._Non = value;
            }
        }

        #endregion

    }
}
