/*
 * Holds one opening record observed during a test: a component key, a test key, the room name,
 * opening type, state, comments, photo reference and GAP, all kept as text. It only stores these
 * values through get/set pairs. A static sort reorders a caller's list in place by essai_order and
 * then by NomPiece, so openings group by test order and read alphabetically by room. The default
 * constructor sets the eight fields to the literal text "null", and the copy constructor
 * duplicates those eight fields only.
 */
using System;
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
    /// The record links to its test through ClefEssai rather than to an envelope key, and every
    /// field, photo included, is plain text.
    /// </summary>
    public class C_Z_INFILT_Ouvertures
    {
        //-----------------------------------------------------
        //---------------- Attributs publiques ----------------
        //-----------------------------------------------------
        #region attributs
        private string _ClefComposant;      /// HTP Clef_Composant dans ce cas
        private string _ClefEssai; ///
        private string _NomPiece; //Nom de la pièce
        private string _TypeOuverture; //Type d'ouverture
        private string _EtatOuverture; //Etat
        private string _Commentaires; //Commentaires 
        /// <summary>
        /// Holds text only; the class never opens, loads or checks anything this value refers to.
        /// </summary>
        private string _Photo;
        private string _GAP; //GAP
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
        /// Primary sort key for Trier_ouvertures. Both constructors leave this public field at 0,
        /// and a copy does not inherit its source's value.
        /// </summary>
        public int essai_order;
        /// <summary>
        /// Neither constructor sets the backing field, so it stays null until assigned, on copies
        /// as well.
        /// </summary>
        public string id_classement_champs { get { return _id_classement_champs; } set { _id_classement_champs = value; } }


        #region functions sort
        //--- Static Functions
        public static void Trier_ouvertures(ref List<C_Z_INFILT_Ouvertures> _liste)
        {
            List<C_Z_INFILT_Ouvertures> _Newlist = new List<C_Z_INFILT_Ouvertures>();

            // The sort is stable, so openings in the same room with the same order keep their
            // input sequence. For example, 2 "Salon", 1 "Salon", 1 "Cuisine" becomes 1 Cuisine, 1
            // Salon, 2 Salon. A null list or null element throws during ToList, before anything is
            // cleared.
            _Newlist = _liste.OrderBy(x => x.essai_order).ThenBy(x => x.NomPiece).ToList();

            // Clear and AddRange rewrite the caller's own list object, so other references to it
            // see the sorted order too.
            _liste.Clear();
            _liste.AddRange(_Newlist);

        }
        #endregion function sort

        //--- Constructeur Destructeur
        public C_Z_INFILT_Ouvertures()
        {//quand le type est indéfini
            // The word "null" is stored as text, so a fresh opening sorts among room names by that
            // word instead of throwing.
            this._ClefComposant = "null"; 
            this._ClefEssai = "null"; 
            this._NomPiece = "null"; //	Nom de la pièce
            this._TypeOuverture = "null"; //	Type d'ouverture
            this._EtatOuverture = "null"; //	Etat
            this._Commentaires = "null"; //	Commentaires
            this._Photo = "null";
            this._GAP = "null"; //	GAP 
        }
        /// <summary>
        /// Copies the eight text fields; essai_order and id_classement_champs become 0 and null on
        /// the copy. Strings are immutable, so later edits to either object stay separate. A null
        /// source throws NullReferenceException.
        /// </summary>
        public C_Z_INFILT_Ouvertures(C_Z_INFILT_Ouvertures C_Z_INFILT_Ouvertures, bool changer_clef_compsant)
        {
            this._ClefComposant = C_Z_INFILT_Ouvertures._ClefComposant;
            this._ClefEssai = C_Z_INFILT_Ouvertures._ClefEssai;
            this._NomPiece = C_Z_INFILT_Ouvertures._NomPiece;
            this._TypeOuverture = C_Z_INFILT_Ouvertures._TypeOuverture;
            this._EtatOuverture = C_Z_INFILT_Ouvertures._EtatOuverture;
            this._Commentaires = C_Z_INFILT_Ouvertures._Commentaires;
            this._Photo = C_Z_INFILT_Ouvertures._Photo;
            this._GAP = C_Z_INFILT_Ouvertures._GAP;

        }
        //--- get/set 
        //---- Paramètres d'entrée
        public string ClefComposant { get { return _ClefComposant; } set { _ClefComposant = value; } }
        public string ClefEssai { get { return _ClefEssai; } set { _ClefEssai = value; } }
        public string NomPiece { get { return _NomPiece; } set { _NomPiece = value; } }
        public string TypeOuverture { get { return _TypeOuverture; } set { _TypeOuverture = value; } }
        public string EtatOuverture { get { return _EtatOuverture; } set { _EtatOuverture = value; } }
        public string Commentaires { get { return _Commentaires; } set { _Commentaires = value; } }
        public string Photo { get { return _Photo; } set { _Photo = value; } }
        public string GAP { get { return _GAP; } set { _GAP = value; } }

        #endregion interfaces
        //-----------------------------------------------------
        //---------------- Fonctions privées ------------------
        //-----------------------------------------------------
        #region private functions
        #endregion private functions

    }
}
