/*
 * Holds one zone record as a set of string properties, each a plain get/set over its own private
 * field, plus an integer ordering field and a classification key. Values are kept exactly as
 * assigned, and no property parses, trims or validates its text. The static Trier_Zone orders a
 * list of these records first by the numeric value of id_classement_champs and then by
 * batiment_order, so both should be filled in before sorting. A record whose id_classement_champs
 * is null, empty or not a valid Int32 makes the sort throw.
 */
using System;
using System.Collections.Generic;
using System.Linq.Expressions;
using System.Linq;
using System.Data;
using System.Windows.Forms;
using System.Data.OleDb;

namespace Torlavo.Virtualisation
{
    public class C_Z_Radon_Zone
    {
        /// <summary>
        /// Backing store for the classification key. It is held as text, but Trier_Zone reads it as
        /// a base-10 Int32, so it must hold digits within Int32 range. Int32.Parse also accepts an
        /// optional sign and surrounding spaces.
        /// </summary>
        private string _id_classement_champs;
        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }
        }

        /// <summary>
        /// Reassigns the caller's variable to a new sorted list rather than sorting in place, so
        /// any other reference to the original list keeps its old order. The key is parsed as a
        /// number: ids "10", "2", "2", with batiment_order 1 and 0 on the two "2" entries, come out
        /// as "2"(0), "2"(1), "10", whereas a plain string sort would put "10" first. Records equal
        /// on both keys keep their input order because OrderBy is stable. A null list, or any id
        /// that Int32.Parse rejects, throws before the assignment, leaving the caller's variable
        /// unchanged.
        /// </summary>
        public static void Trier_Zone(ref List<C_Z_Radon_Zone> _listeZone)
        {
            _listeZone = _listeZone.OrderBy(i => Int32.Parse(i.id_classement_champs)).ThenBy(a => a.batiment_order).ToList();
        }

        /// <summary>
        /// Secondary sort key that Trier_Zone applies among records with the same
        /// id_classement_champs. It defaults to 0 when never assigned, so unset records sort ahead
        /// of those with positive values.
        /// </summary>
        public int batiment_order;
        
        #region attributs

        /// <summary>
        /// Every field below is the private backing store of the public property with the same
        /// name, and it stays null until that property is set.
        /// </summary>
        private string _Data_0;
        private string _Data_1;
        private string _Data_2;
        private string _NbPiecesOccupees;
        private string _Data_3;
        private string _Data_4;
        private string _Data_5;
        private string _Data_6;
        private string _Data_7;
        private string _Data_8;
        private string _Data_9;
        private string _Data_10;
        private string _Data_11;
        private string _Data_12;
        private string _Data_13;
        private string _Data_14;
        private string _Data_15;
        private string _Data_16;
        private string _VentEntreAir;
        private string _VentSoufflage;
        private string _InterfaceSol;
        private string _ZoneNiveau;
        private string _Data_21;
        private string _Data_22;
        private string _Data_23;
        private string _Data_24;
        private string _Data_25;
        private string _Data_26;
        private string _Data_27;
        private string _Data_28;
        private string _Data_29;
        private string _Data_30;
        #endregion

        #region constructeurs

        public C_Z_Radon_Zone()
        {

        }

        public C_Z_Radon_Zone(C_Z_Radon_Zone element)
        {

        }
        #endregion

        #region proriétés
        public string Data_0
        {
            get { return _Data_0; }
            set { _Data_0 = value; }
        }

        public string Data_1
        {
            get { return _Data_1; }
            set { _Data_1 = value; }
        }

        public string Data_2
        {
            get { return _Data_2; }
            set { _Data_2 = value; }
        }

        public string NbPiecesOccupees
        {
            get { return _NbPiecesOccupees; }
            set { _NbPiecesOccupees = value; }
        }

        public string Data_3
        {
            get { return _Data_3; }
            set { _Data_3 = value; }
        }

        public string Data_4
        {
            get { return _Data_4; }
            set { _Data_4 = value; }
        }

        public string Data_5
        {
            get { return _Data_5; }
            set { _Data_5 = value; }
        }

        public string Data_6
        {
            get { return _Data_6; }
            set { _Data_6 = value; }
        }

        public string Data_7
        {
            get { return _Data_7; }
            set { _Data_7 = value; }
        }

        public string Data_8
        {
            get { return _Data_8; }
            set { _Data_8 = value; }
        }

        public string Data_9
        {
            get { return _Data_9; }
            set { _Data_9 = value; }
        }

        public string Data_10
        {
            get { return _Data_10; }
            set { _Data_10 = value; }
        }

        public string Data_11
        {
            get { return _Data_11; }
            set { _Data_11 = value; }
        }

        public string Data_12
        {
            get { return _Data_12; }
            set { _Data_12 = value; }
        }

        public string Data_13
        {
            get { return _Data_13; }
            set { _Data_13 = value; }
        }

        public string Data_14
        {
            get { return _Data_14; }
            set { _Data_14 = value; }
        }

        public string Data_15
        {
            get { return _Data_15; }
            set { _Data_15 = value; }
        }

        public string Data_16
        {
            get { return _Data_16; }
            set { _Data_16 = value; }
        }

        public string VentEntreAir
        {
            get { return _VentEntreAir; }
            set { _VentEntreAir = value; }
        }

        public string VentSoufflage
        {
            get { return _VentSoufflage; }
            set { _VentSoufflage = value; }
        }

        public string InterfaceSol
        {
            get { return _InterfaceSol; }
            set { _InterfaceSol = value; }
        }

        public string ZoneNiveau
        {
            get { return _ZoneNiveau; }
            set { _ZoneNiveau = value; }
        }

        public string Data_21
        {
            get { return _Data_21; }
            set { _Data_21 = value; }
        }

        public string Data_22
        {
            get { return _Data_22; }
            set { _Data_22 = value; }
        }

        public string Data_23
        {
            get { return _Data_23; }
            set { _Data_23 = value; }
        }

        public string Data_24
        {
            get { return _Data_24; }
            set { _Data_24 = value; }
        }

        public string Data_25
        {
            get { return _Data_25; }
            set { _Data_25 = value; }
        }

        public string Data_26
        {
            get { return _Data_26; }
            set { _Data_26 = value; }
        }

        public string Data_27
        {
            get { return _Data_27; }
            set { _Data_27 = value; }
        }

        public string Data_28
        {
            get { return _Data_28; }
            set { _Data_28 = value; }
        }

        public string Data_29
        {
            get { return _Data_29; }
            set { _Data_29 = value; }
        }

        public string Data_30
        {
            get { return _Data_30; }
            set { _Data_30 = value; }
        }
        #endregion



    }
}
