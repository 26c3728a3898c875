/*
 * Holds five string values for one row, each exposed by a get/set property with no conversion, so
 * Prix, Quantité and Total are text.
 */
using System;

namespace Torlavo.Virtualisation
{
    public class C_Z_Exp_Handicape_Recommandations_Excel
    {
        /// <summary>
        /// These fields have no initialiser, unlike the other records, so an unset property returns
        /// null. The accented property names Désignation and Quantité differ from the names of
        /// their fields.
        /// </summary>
        private string _Designation;
        private string _Prix;
        private string _Quantite;
        private string _Total;
        private string _Type;

        public string Désignation
        {
            set { _Designation = value; }
            get { return _Designation; }
        }

        public string Prix
        {
            set { _Prix = value; }
            get { return _Prix; }
        }

        public string Quantité
        {
            set { _Quantite = value; }
            get { return _Quantite; }
        }

        public string Total
        {
            set { _Total = value; }
            get { return _Total; }
        }

        public string Type
        {
            set { _Type = value; }
            get { return _Type; }
        }
    }
}
