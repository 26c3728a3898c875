/*
 * Holds one measuring-equipment record tied to an envelope, made of nine text fields: keys,
 * equipment name, selection, brand, series, calibration date, precision and information. It only
 * stores these values through get/set pairs. A static sort reorders a caller's list in place by
 * enveloppe_order and then by NomMateriel. The default constructor fills the nine fields with the
 * literal text "null", and the copy constructor duplicates those nine fields only.
 */
using System.Collections.Generic;
using System.Linq;
using System.Data.Common;
using System.Data;
using RalsaLin.DAO;
using Db_Cnn = System.Data.Common.DbConnection;
using Db_Cmd = System.Data.Common.DbCommand;
using Db_Trans = System.Data.Common.DbTransaction;
using Db_read = System.Data.Common.DbDataReader;
using MySqlX.XDevAPI.Relational;
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Every value, including the date and the precision, is kept as text, so nothing is parsed or
    /// range-checked.
    /// </summary>
    public class C_Z_INFILT_AC_Appareils
    {
        //-----------------------------------------------------
        //---------------- Attributs publiques ----------------
        //-----------------------------------------------------
        #region attributs
        private string _ClefComposant;      /// HTP Clef_Composant dans ce cas
        private string _ClefEnveloppe;
        private string _NomMateriel;
        private string _SelectionMateriel;
        private string _Marque;
        private string _Serie;
        private string _DateEtalon;
        private string _Precision;
        private string _Information;

        #endregion attributs
        //-----------------------------------------------------
        //----------------  calculs public   ------------------
        //-----------------------------------------------------
        #region calculs
        #endregion calculs
        //-----------------------------------------------------
        //---------------- Fonctions publiques ----------------
        //-----------------------------------------------------
        #region interfaces
        private string _id_classement_champs;
        /// <summary>
        /// Primary sort key for Trier_AppareilEnv. Both constructors leave this public field at 0,
        /// and copies do not inherit it.
        /// </summary>
        public int enveloppe_order;
        /// <summary>
        /// The backing field is never set by a constructor, so it stays null until assigned.
        /// </summary>
        public string id_classement_champs { get { return _id_classement_champs; } set { _id_classement_champs = value; } }


        #region functions sort
        //--- Static Functions
        public static void Trier_AppareilEnv(ref List<C_Z_INFILT_AC_Appareils> _liste)
        {
            List<C_Z_INFILT_AC_Appareils> _Newlist = new List<C_Z_INFILT_AC_Appareils>();

            // Stable ordering on the integer first, then the equipment name with the default
            // string comparer. For example, 0 "Sonde", 0 "Anemometre", 1 "Balance" becomes 0
            // Anemometre, 0 Sonde, 1 Balance. A null list or null element throws before the list
            // is cleared.
            _Newlist = _liste.OrderBy(x => x.enveloppe_order).ThenBy(x => x.NomMateriel).ToList(); ;

            // Refilling the same list object keeps every holder of this reference in sync with the
            // new order.
            _liste.Clear();
            _liste.AddRange(_Newlist);

        }
        #endregion function sort

        //--- Constructeur Destructeur
        public C_Z_INFILT_AC_Appareils()
        {//quand le type est indéfini
            // Uses the word "null" as text, not a null reference, so sorting by NomMateriel never
            // meets a null on fresh instances.
            this._ClefComposant = "null"; //	HTP Clef_Composant dans ce cas
            this._ClefEnveloppe = "null";
            this._NomMateriel = "null";
            this._SelectionMateriel = "null";
            this._Marque = "null";
            this._Serie = "null";
            this._DateEtalon = "null";
            this._Precision = "null";
            this._Information = "null";


        }
        /// <summary>
        /// Copies the nine text fields; enveloppe_order and id_classement_champs take 0 and null on
        /// the copy. A null source throws NullReferenceException.
        /// </summary>
        public C_Z_INFILT_AC_Appareils(C_Z_INFILT_AC_Appareils _C_Z_INFILT_AC_Appareils, bool changer_clef_compsant)
        {
            this._ClefComposant = _C_Z_INFILT_AC_Appareils._ClefComposant;
            this._ClefEnveloppe = _C_Z_INFILT_AC_Appareils._ClefEnveloppe;
            this._NomMateriel = _C_Z_INFILT_AC_Appareils._NomMateriel;
            this._SelectionMateriel = _C_Z_INFILT_AC_Appareils._SelectionMateriel;
            this._Marque = _C_Z_INFILT_AC_Appareils._Marque;
            this._Serie = _C_Z_INFILT_AC_Appareils._Serie;
            this._DateEtalon = _C_Z_INFILT_AC_Appareils._DateEtalon;
            this._Precision = _C_Z_INFILT_AC_Appareils._Precision;
            this._Information = _C_Z_INFILT_AC_Appareils._Information;

        }
        //--- get/set 
        //---- Paramètres d'entrée
        public string ClefComposant { get { return _ClefComposant; } set { _ClefComposant = value; } }
        public string ClefEnveloppe { get { return _ClefEnveloppe; } set { _ClefEnveloppe = value; } }
        public string NomMateriel { get { return _NomMateriel; } set { _NomMateriel = value; } }
        public string SelectionMateriel { get { return _SelectionMateriel; } set { _SelectionMateriel = value; } }
        public string Marque { get { return _Marque; } set { _Marque = value; } }
        public string Serie { get { return _Serie; } set { _Serie = value; } }
        public string DateEtalon { get { return _DateEtalon; } set { _DateEtalon = value; } }
        public string Precision { get { return _Precision; } set { _Precision = value; } }
        public string Information { get { return _Information; } set { _Information = value; } }

        #endregion interfaces
    }
}
