/*
 * Holds one control-point record for an envelope: two text keys, the control point itself and its
 * validation, all stored as text through get/set pairs. Unlike the neighbouring records, it has no
 * ordering field and no sort method.
 */
using System.Data.Common;
using RalsaLin.DAO;
using Db_Cnn = System.Data.Common.DbConnection;
using Db_Cmd = System.Data.Common.DbCommand;
using Db_Trans = System.Data.Common.DbTransaction;
using Db_read = System.Data.Common.DbDataReader;
using MySqlX.XDevAPI.Relational;
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// The validation is a free string, not a boolean, so any text is accepted and nothing here
    /// interprets it.
    /// </summary>
    public class C_Z_INFILT_AC_ControleService
    {
        //-----------------------------------------------------
        //---------------- Attributs publiques ----------------
        //-----------------------------------------------------
        #region attributs
        private string _ClefComposant;      /// HTP Clef_Composant dans ce cas
        private string _ClefEnveloppe;
        private string _PointControle;
        private string _Validation;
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
        /// The backing field is left null by both constructors until a caller assigns it.
        /// </summary>
        public string id_classement_champs { get { return _id_classement_champs; } set { _id_classement_champs = value; } }


        #region functions sort
        #endregion function sort

        //--- Constructeur Destructeur
        public C_Z_INFILT_AC_ControleService()
        {//quand le type est indéfini
            // All four fields start as the literal text "null", so a caller cannot tell an unset
            // value from one whose content is that word.
            this._ClefComposant = "null"; //	HTP Clef_Composant dans ce cas
            this._ClefEnveloppe = "null";
            this._PointControle = "null";
            this._Validation = "null";

        }
        /// <summary>
        /// Copies the four text fields; the classification value is not carried over and stays
        /// null. A null source throws NullReferenceException.
        /// </summary>
        public C_Z_INFILT_AC_ControleService(C_Z_INFILT_AC_ControleService _C_Z_INFILT_AC_ControleService, bool changer_clef_compsant)
        {
            this._ClefComposant = _C_Z_INFILT_AC_ControleService._ClefComposant;
            this._ClefEnveloppe = _C_Z_INFILT_AC_ControleService._ClefEnveloppe;
            this._PointControle = _C_Z_INFILT_AC_ControleService._PointControle;
            this._Validation = _C_Z_INFILT_AC_ControleService._Validation;

        }
        //--- get/set 
        //---- Paramètres d'entrée
        public string ClefComposant { get { return _ClefComposant; } set { _ClefComposant = value; } }
        public string ClefEnveloppe { get { return _ClefEnveloppe; } set { _ClefEnveloppe = value; } }
        public string PointControle { get { return _PointControle; } set { _PointControle = value; } }
        public string Validation { get { return _Validation; } set { _Validation = value; } }

        #endregion interfaces
    }
}
