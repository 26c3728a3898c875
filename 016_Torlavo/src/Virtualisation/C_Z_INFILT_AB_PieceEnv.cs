/*
 * Holds one room record attached to an envelope: two text keys, a room name, four area figures, a
 * height, a volume and comments. It only stores these values through get/set pairs and does no
 * validation or calculation. The static sort reorders a caller's list in place, first by
 * enveloppe_order and then by NomPiece. The default constructor puts the literal text "null" in
 * the four strings and zero in the six measurements. The copy constructor duplicates those ten
 * fields but not the ordering or classification values.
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
    /// Instances carry no behaviour beyond storage, so whoever sets the areas, height and volume
    /// must keep them consistent with each other.
    /// </summary>
    public class C_Z_INFILT_AB_PieceEnv
    {
        //-----------------------------------------------------
        //---------------- Attributs publiques ----------------
        //-----------------------------------------------------
        #region attributs
        private string _ClefComposant;      /// HTP Clef_Composant dans ce cas
        private string _ClefEnveloppe;
        private string _NomPiece;
        private double _AireEPiece;
        private double _AireFPiece;
        private double _AireAShonrt;
        private double _AireFAShlm;
        private double _HauteurPiece;
        /// <summary>
        /// Stored exactly as given: changing HauteurPiece or an area never updates this value, and
        /// setting it never updates them.
        /// </summary>
        private double _VolumePiece;
        private string _Commentaires;
        #endregion attributs
        //-----------------------------------------------------
        //----------------  calculs public   ------------------
        //-----------------------------------------------------
        #region calculs
        private double _LongueurDeperditive;
        #endregion calculs
        //-----------------------------------------------------
        //---------------- Fonctions publiques ----------------
        //-----------------------------------------------------
        #region interfaces
        private string _id_classement_champs;
        /// <summary>
        /// Primary sort key for Trier_PieceEnv. Both constructors leave this public field at 0, so
        /// records never given an order sort together before any record with a positive order.
        /// </summary>
        public int enveloppe_order;
        /// <summary>
        /// Neither constructor sets the backing field, so it stays null until assigned, including
        /// on copies.
        /// </summary>
        public string id_classement_champs { get { return _id_classement_champs; } set { _id_classement_champs = value; } }


        #region functions sort
        //--- Static Functions
        public static void Trier_PieceEnv(ref List<C_Z_INFILT_AB_PieceEnv> _liste)
        {
            List<C_Z_INFILT_AB_PieceEnv> _Newlist = new List<C_Z_INFILT_AB_PieceEnv>();

            // OrderBy is stable, so rooms with equal order and equal name keep their input order.
            // Names use the default string comparer: orders and names 2 "Salon", 1 "Cuisine", 1
            // "Bureau" come out as 1 Bureau, 1 Cuisine, 2 Salon. A null list or a null element
            // throws here, while ToList runs and before the list is cleared, so the input stays
            // intact.
            _Newlist = _liste.OrderBy(x => x.enveloppe_order).ThenBy(x => x.NomPiece).ToList(); ;

            // Clearing and refilling the same instance means every other reference to this list
            // also sees the sorted order.
            _liste.Clear();
            _liste.AddRange(_Newlist);

        }
        #endregion function sort

        //--- Constructeur Destructeur
        public C_Z_INFILT_AB_PieceEnv()
        {//quand le type est indéfini
            // Fields get the four-letter text "null" rather than a null reference, so name
            // comparisons in the sort work on fresh instances. A default room then sorts by that
            // word among real names.
            this._ClefComposant = "null"; //	HTP Clef_Composant dans ce cas
            this._ClefEnveloppe = "null";
            this._NomPiece = "null"; //	Nom de la pièce
            this._AireEPiece = 0.0; //	Aire ext piece
            this._AireFPiece = 0.0; //	Aire int piece
            this._AireAShonrt = 0.0; //	Aire SHONRT piece
            this._AireFAShlm = 0.0; //	Aire Surface habillable
            this._HauteurPiece = 0.0; //	Hauteur piece
            this._VolumePiece = 0.0; //	Volume piece
            this._Commentaires = "null"; //	Commentaires

        }
        /// <summary>
        /// Copies only the ten stored fields, so the copy starts with enveloppe_order 0,
        /// id_classement_champs null and LongueurDeperditive 0.0. Strings are immutable and doubles
        /// are values, so later edits to either object do not reach the other. A null source throws
        /// NullReferenceException.
        /// </summary>
        public C_Z_INFILT_AB_PieceEnv(C_Z_INFILT_AB_PieceEnv _C_Z_INFILT_AB_PieceEnv, bool changer_clef_compsant)
        {
            this._ClefComposant = _C_Z_INFILT_AB_PieceEnv._ClefComposant;
            this._ClefEnveloppe = _C_Z_INFILT_AB_PieceEnv._ClefEnveloppe;
            this._NomPiece = _C_Z_INFILT_AB_PieceEnv._NomPiece;
            this._AireEPiece = _C_Z_INFILT_AB_PieceEnv._AireEPiece;
            this._AireFPiece = _C_Z_INFILT_AB_PieceEnv._AireFPiece;
            this._AireAShonrt = _C_Z_INFILT_AB_PieceEnv._AireAShonrt;
            this._AireFAShlm = _C_Z_INFILT_AB_PieceEnv._AireFAShlm;
            this._HauteurPiece = _C_Z_INFILT_AB_PieceEnv._HauteurPiece;
            this._VolumePiece = _C_Z_INFILT_AB_PieceEnv._VolumePiece;
            this._Commentaires = _C_Z_INFILT_AB_PieceEnv._Commentaires;

        }
        //--- get/set 
        //---- Paramètres d'entrée
        public string ClefComposant { get { return _ClefComposant; } set { _ClefComposant = value; } }
        public string ClefEnveloppe { get { return _ClefEnveloppe; } set { _ClefEnveloppe = value; } }
        public string NomPiece { get { return _NomPiece; } set { _NomPiece = value; } }
        public double AireEPiece { get { return _AireEPiece; } set { _AireEPiece = value; } }
        public double AireFPiece { get { return _AireFPiece; } set { _AireFPiece = value; } }
        public double AireAShonrt { get { return _AireAShonrt; } set { _AireAShonrt = value; } }
        public double AireFAShlm { get { return _AireFAShlm; } set { _AireFAShlm = value; } }
        public double HauteurPiece { get { return _HauteurPiece; } set { _HauteurPiece = value; } }
        public double VolumePiece { get { return _VolumePiece; } set { _VolumePiece = value; } }
        public string Commentaires { get { return _Commentaires; } set { _Commentaires = value; } }
        //---- Paramètres de sortie/Info

        //---- Paramètres internes
        public double LongueurDeperditive { get { return _LongueurDeperditive; } set { _LongueurDeperditive = value; } }
        #endregion interfaces
        //-----------------------------------------------------
        //---------------- Fonctions privées ------------------
        //-----------------------------------------------------
        #region private functions
        #endregion private functions

    }
}
