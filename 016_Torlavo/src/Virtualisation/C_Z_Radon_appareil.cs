/*
 * Holds one device record as string properties, each a plain get/set over its own private field,
 * together with a classification key and an integer zone_order field. Trier_Appareil sorts a list
 * of these records by the numeric value of id_classement_champs. Within one key, it puts records
 * whose Incertitude is exactly the empty string before all others. zone_order is not read by that
 * sort. Stored values are never converted or checked, so the key must be a valid Int32 string
 * before the list is sorted.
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
    public class C_Z_Radon_appareil
    {
        
        /// <summary>
        /// Backing store for the classification key. Trier_Appareil parses it with Int32.Parse, so
        /// null, blank, non-numeric or out-of-range text makes the whole sort throw.
        /// </summary>
        private string _id_classement_champs;
        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }
        }

        /// <summary>
        /// Replaces the caller's list reference with a new ordered list, so other references to the
        /// old list keep their order, and if parsing throws the caller's variable is not
        /// reassigned. The secondary key maps Incertitude to "A" when it equals "" and to "B"
        /// otherwise, so null counts as "B" and sorts together with filled-in values. For example,
        /// entries ("3", "0.5"), ("1", null), ("3", "") end up as ("1", null), ("3", ""), ("3",
        /// "0.5"). Entries tied on both keys keep their input order.
        /// </summary>
        public static void Trier_Appareil(ref List<C_Z_Radon_appareil> _listeAppareil)
        {
            _listeAppareil = _listeAppareil.OrderBy(i => Int32.Parse(i.id_classement_champs)).ThenBy(b => b.Incertitude==""?"A":"B").ToList(); 
        }

        /// <summary>
        /// Public integer field that defaults to 0. Nothing in this class reads or writes it, so
        /// its value is whatever callers assign.
        /// </summary>
        public int zone_order;

        #region attributs
        /// <summary>
        /// Each field below backs the property of the same name and stays null until that property
        /// is assigned.
        /// </summary>
        private string _Data_0;
        private string _Data_1;
        private string _Data_2;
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
        /// <summary>
        /// Backing field for Incertitude. Besides being stored, its value takes part in
        /// Trier_Appareil, where only the exact empty string moves a record ahead within its id.
        /// </summary>
        private string _Incertitude;
        private string _Incertitude_labo;
        private string _Data_16;
        private string _Data_17;
        private string _NomPiece;
        private string _SurfacePiece;
        private string _Aerationpiece;
        private string _CompositionFenetre;
        private string _EntreeSortieAir;
        private string _OutilPlan4;
        private string _BatimentDispositif;
        private string _Data_25;
        private string _Data_26;
        private string _Data_27;
        private string _Data_28;
        private string _Data_29;
        private string _Data_30;
        /// <summary>
        /// Stored as a string like every other field, and the class does no loading or checking of
        /// its content.
        /// </summary>
        private string _Photo;
        #endregion


        #region constructeurs
        public C_Z_Radon_appareil()
        {

        }

        public C_Z_Radon_appareil(C_Z_Radon_appareil element)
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

        public string Incertitude
        {
            get { return _Incertitude; }
            set { _Incertitude = value; }
        }

        public string Incertitude_labo
        {
            get { return _Incertitude_labo; }
            set { _Incertitude_labo = value; }
        }

        public string Data_16
        {
            get { return _Data_16; }
            set { _Data_16 = value; }
        }

        public string Data_17
        {
            get { return _Data_17; }
            set { _Data_17 = value; }
        }

        public string NomPiece
        {
            get { return _NomPiece; }
            set { _NomPiece = value; }
        }

        public string SurfacePiece
        {
            get { return _SurfacePiece; }
            set { _SurfacePiece = value; }
        }

        public string Aerationpiece
        {
            get { return _Aerationpiece; }
            set { _Aerationpiece = value; }
        }

        public string CompositionFenetre
        {
            get { return _CompositionFenetre; }
            set { _CompositionFenetre = value; }
        }

        public string EntreeSortieAir
        {
            get { return _EntreeSortieAir; }
            set { _EntreeSortieAir = value; }
        }

        public string OutilPlan4
        {
            get { return _OutilPlan4; }
            set { _OutilPlan4 = value; }
        }

        public string BatimentDispositif
        {
            get { return _BatimentDispositif; }
            set { _BatimentDispositif = value; }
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

        public string Photo
        {
            get { return _Photo; }
            set { _Photo = value; }
        }

        #endregion

    }
}
