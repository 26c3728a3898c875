/*
 * Defines plain data holders that carry form values as strings. The classes cover general and
 * detail records, reperage rows, a participants container and a record with conclusion and Chk_
 * fields. Each property pairs a private backing field with a getter that returns it and a setter
 * that stores the given value unchanged, so no property validates, trims, converts or checks other
 * fields. Unset properties read as null, and the two lists in C_Z_Intervenants stay null until a
 * caller assigns them. Callers fill an instance through its setters and read it back later, and
 * the properties can be set in any order.
 */
using System;
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    #region CLasse DIA_Generales

    /// <summary>
    /// Holds fourteen independent string slots, Data_1 through Data_14; nothing links them, so a
    /// caller can set any subset and the rest stay null.
    /// </summary>
    public class C_Z_Handicape_General
    {

        /// <summary>
        /// The empty public constructor sets nothing, so a new instance has every Data_n equal to
        /// null; it also allows object initializer syntax such as new C_Z_Handicape_General {
        /// Data_1 = "x" }.
        /// </summary>
        public C_Z_Handicape_General()
        {
        }

        /// <summary>
        /// Backing field with no initializer, so it starts as null; the same holds for every
        /// underscore-prefixed field in this file.
        /// </summary>
        private string _Data_1;
        /// <summary>
        /// The setter stores the exact reference passed, including null or an empty string, and the
        /// getter returns it unchanged; code that treats null and "" differently must make that
        /// distinction itself.
        /// </summary>
        public string Data_1
        {
            get
            {
                return this._Data_1;
            }
            set
            {
                this._Data_1 = value;
            }
        }

        private string _Data_2;
        public string Data_2
        {
            get
            {
                return this._Data_2;
            }
            set
            {
                this._Data_2 = value;
            }
        }

        private string _Data_3;
        public string Data_3
        {
            get
            {
                return this._Data_3;
            }
            set
            {
                this._Data_3 = value;
            }
        }

        private string _Data_4;
        public string Data_4
        {
            get
            {
                return this._Data_4;
            }
            set
            {
                this._Data_4 = value;
            }
        }

        private string _Data_5;
        public string Data_5
        {
            get
            {
                return this._Data_5;
            }
            set
            {
                this._Data_5 = value;
            }
        }

        private string _Data_6;
        public string Data_6
        {
            get
            {
                return this._Data_6;
            }
            set
            {
                this._Data_6 = value;
            }
        }

        private string _Data_7;
        public string Data_7
        {
            get
            {
                return this._Data_7;
            }
            set
            {
                this._Data_7 = value;
            }
        }

        private string _Data_8;
        public string Data_8
        {
            get
            {
                return this._Data_8;
            }
            set
            {
                this._Data_8 = value;
            }
        }
        private string _Data_9;
        public string Data_9
        {
            get
            {
                return this._Data_9;
            }
            set
            {
                this._Data_9 = value;
            }
        }

        private string _Data_10;
        public string Data_10
        {
            get
            {
                return this._Data_10;
            }
            set
            {
                this._Data_10 = value;
            }
        }


        private string _Data_11;
        public string Data_11
        {
            get
            {
                return this._Data_11;
            }
            set
            {
                this._Data_11 = value;
            }
        }


        private string _Data_12;
        public string Data_12
        {
            get
            {
                return this._Data_12;
            }
            set
            {
                this._Data_12 = value;
            }
        }

        private string _Data_13;
        public string Data_13
        {
            get
            {
                return this._Data_13;
            }
            set
            {
                this._Data_13 = value;
            }
        }


        private string _Data_14;
        public string Data_14
        {
            get
            {
                return this._Data_14;
            }
            set
            {
                this._Data_14 = value;
            }
        }


    }

    #endregion

    #region CLasse DIA_Generales DAAF Details
    /// <summary>
    /// Same shape as C_Z_Handicape_General but with only ten Data_n slots plus ClefComposant, so
    /// Data_11 to Data_14 do not exist here; code that copies values between the two classes by
    /// property name must stop at Data_10.
    /// </summary>
    public class C_Z_Handicape_Details
    {
        public C_Z_Handicape_Details()
        {
        }

        /// <summary>
        /// ClefComposant is stored as an arbitrary string; the class does not check it for format
        /// or uniqueness, and two instances holding the same value are distinct objects with no
        /// link between them.
        /// </summary>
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

           private string _Data_1;
        public string Data_1
        {
            get
            {
                return this._Data_1;
            }
            set
            {
                this._Data_1 = value;
            }
        }

        private string _Data_2;
        public string Data_2
        {
            get
            {
                return this._Data_2;
            }
            set
            {
                this._Data_2 = value;
            }
        }

        private string _Data_3;
        public string Data_3
        {
            get
            {
                return this._Data_3;
            }
            set
            {
                this._Data_3 = value;
            }
        }

        private string _Data_4;
        public string Data_4
        {
            get
            {
                return this._Data_4;
            }
            set
            {
                this._Data_4 = value;
            }
        }

        private string _Data_5;
        public string Data_5
        {
            get
            {
                return this._Data_5;
            }
            set
            {
                this._Data_5 = value;
            }
        }

        private string _Data_6;
        public string Data_6
        {
            get
            {
                return this._Data_6;
            }
            set
            {
                this._Data_6 = value;
            }
        }

        private string _Data_7;
        public string Data_7
        {
            get
            {
                return this._Data_7;
            }
            set
            {
                this._Data_7 = value;
            }
        }

        private string _Data_8;
        public string Data_8
        {
            get
            {
                return this._Data_8;
            }
            set
            {
                this._Data_8 = value;
            }
        }
        private string _Data_9;
        public string Data_9
        {
            get
            {
                return this._Data_9;
            }
            set
            {
                this._Data_9 = value;
            }
        }

        private string _Data_10;
        public string Data_10
        {
            get
            {
                return this._Data_10;
            }
            set
            {
                this._Data_10 = value;
            }
        }
    }
    #endregion

    #region CLasse DIA_Incendie
    /// <summary>
    /// Holds twelve numbered slots, DATA1 to DATA12, plus one named text value; every slot is
    /// independent and starts as null.
    /// </summary>
    public class C_Z_Incendie_General
    {
        public C_Z_Incendie_General()
        {
        }

        private string _DATA1;
        /// <summary>
        /// Names here are upper case with no underscore, unlike Data_1 in the other classes; C#
        /// property names are case-sensitive, so reflection or binding code that looks properties
        /// up by name needs the exact spelling for each class.
        /// </summary>
        public string DATA1
        {
            get
            {
                return this._DATA1;
            }
            set
            {
                this._DATA1 = value;
            }
        }

        private string _DATA2;
        public string DATA2
        {
            get
            {
                return this._DATA2;
            }
            set
            {
                this._DATA2 = value;
            }
        }

        private string _DATA3;
        public string DATA3
        {
            get
            {
                return this._DATA3;
            }
            set
            {
                this._DATA3 = value;
            }
        }
        private string _DATA4;
        public string DATA4
        {
            get
            {
                return this._DATA4;
            }
            set
            {
                this._DATA4 = value;
            }
        }
        private string _DATA5;
        public string DATA5
        {
            get
            {
                return this._DATA5;
            }
            set
            {
                this._DATA5 = value;
            }
        }
        private string _DATA6;
        public string DATA6
        {
            get
            {
                return this._DATA6;
            }
            set
            {
                this._DATA6 = value;
            }
        }
        private string _DATA7;
        public string DATA7
        {
            get
            {
                return this._DATA7;
            }
            set
            {
                this._DATA7 = value;
            }
        }
        private string _DATA8;
        public string DATA8
        {
            get
            {
                return this._DATA8;
            }
            set
            {
                this._DATA8 = value;
            }
        }
        private string _DATA9;
        public string DATA9
        {
            get
            {
                return this._DATA9;
            }
            set
            {
                this._DATA9 = value;
            }
        }
        private string _DATA10;
        public string DATA10
        {
            get
            {
                return this._DATA10;
            }
            set
            {
                this._DATA10 = value;
            }
        }
        private string _DATA11;
        public string DATA11
        {
            get
            {
                return this._DATA11;
            }
            set
            {
                this._DATA11 = value;
            }
        }
        private string _DATA12;
        public string DATA12
        {
            get
            {
                return this._DATA12;
            }
            set
            {
                this._DATA12 = value;
            }
        }
        /// <summary>
        /// Txt_Autre_equipement is not one of the numbered slots, so a loop or mapping over DATA1
        /// to DATA12 skips it unless it is handled separately.
        /// </summary>
        private string _Txt_Autre_equipement;
        public string Txt_Autre_equipement
        {
            get
            {
                return this._Txt_Autre_equipement;
            }
            set
            {
                this._Txt_Autre_equipement = value;
            }
        }







    }

    /// <summary>
    /// Holds twelve independent string values for one C_Z_Incendie_Reperage record; none is derived
    /// from another and all start as null.
    /// </summary>
    public class C_Z_Incendie_Reperage
    {
        public C_Z_Incendie_Reperage()
        {
        }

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
        private string _Points_a_verifier;
        public string Points_a_verifier
        {
            get
            {
                return this._Points_a_verifier;
            }
            set
            {
                this._Points_a_verifier = value;
            }
        }
        /// <summary>
        /// Oui, Non, Neant and NonVisible are four separate strings rather than one choice. The
        /// class does not stop more than one of them being set at once, or all of them being null.
        /// Any rule that exactly one is marked must be kept by the code that fills or reads the
        /// object.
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
        private string _Neant;
        public string Neant
        {
            get
            {
                return this._Neant;
            }
            set
            {
                this._Neant = value;
            }
        }
        private string _NonVisible;
        public string NonVisible
        {
            get
            {
                return this._NonVisible;
            }
            set
            {
                this._NonVisible = value;
            }
        }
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
        /// <summary>
        /// Index is a string, not a number, so sorting instances by it compares text; with ordinal
        /// comparison "10" sorts before "9" because '1' is lower than '9', so parse it first if
        /// numeric order is needed.
        /// </summary>
        private string _Index;
        public string Index
        {
            get
            {
                return this._Index;
            }
            set
            {
                this._Index = value;
            }
        }
        private string _Remarques;
        public string Remarques
        {
            get
            {
                return this._Remarques;
            }
            set
            {
                this._Remarques = value;
            }
        }
        /// <summary>
        /// Colonne1 and Colonne2 have no fixed meaning in this class; whatever text the caller
        /// stores is returned as is.
        /// </summary>
        private string _Colonne1;
        public string Colonne1
        {
            get
            {
                return this._Colonne1;
            }
            set
            {
                this._Colonne1 = value;
            }
        }
        private string _Colonne2;
        public string Colonne2
        {
            get
            {
                return this._Colonne2;
            }
            set
            {
                this._Colonne2 = value;
            }
        }
        private string _Resultat;
        public string Resultat
        {
            get
            {
                return this._Resultat;
            }
            set
            {
                this._Resultat = value;
            }
        }


    }

    /// <summary>
    /// Holds nine string values next to a ClefComposant. It keeps no reference to any other object,
    /// so any grouping of these records by component is done by the caller, for example by
    /// comparing ClefComposant strings.
    /// </summary>
    public class C_Z_Incendie_Reperage_DAAF
    {
        public C_Z_Incendie_Reperage_DAAF()
        {
        }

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

        private string _Niveau;
        public string Niveau
        {
            get
            {
                return this._Niveau;
            }
            set
            {
                this._Niveau= value;
            }
        }

        private string _Localisation;
        public string Localisation
        {
            get
            {
                return this._Localisation;
            }
            set
            {
                this._Localisation = value;
            }
        }

        private string _Marque;
        public string Marque
        {
            get
            {
                return this._Marque;
            }
            set
            {
                this._Marque = value;
            }
        }
        private string _Num_Serie;
        public string Num_Serie
        {
            get
            {
                return this._Num_Serie;
            }
            set
            {
                this._Num_Serie = value;
            }
        }
        /// <summary>
        /// Date_limite_utilisation is kept as text with no parsing, so an empty or unparseable
        /// value is stored without error; where a real date is needed, convert it with
        /// DateTime.TryParse or similar, and expect the result to depend on the culture used for
        /// parsing.
        /// </summary>
        private string _Date_limite_utilisation;
        public string Date_limite_utilisation
        {
            get
            {
                return this._Date_limite_utilisation;
            }
            set
            {
                this._Date_limite_utilisation = value;
            }
        }
        private string _Type_Montage;
        public string Type_Montage
        {
            get
            {
                return this._Type_Montage;
            }
            set
            {
                this._Type_Montage = value;
            }
        }
        /// <summary>
        /// Photo is a plain string; the class does not load, check or resolve whatever it names.
        /// </summary>
        private string _Photo;
        public string Photo
        {
            get
            {
                return this._Photo;
            }
            set
            {
                this._Photo = value;
            }
        }

        private string _Remarques;
        public string Remarques
        {
            get
            {
                return this._Remarques;
            }
            set
            {
                this._Remarques = value;
            }
        }






    }




    #endregion


    #region Classe Intervenants
    /// <summary>
    /// Groups two lists of participant entries. The constructor does not create them, so both
    /// properties read as null on a new instance. A call such as Intervenants.Add(x) throws
    /// NullReferenceException until a list has been assigned.
    /// </summary>
    public class C_Z_Intervenants
    {
        public C_Z_Intervenants()
        {
        }

        private List<C_Z_acteurs_liste_intervenants> _Intervenants;
        public List<C_Z_acteurs_liste_intervenants> Intervenants
        {

            get
            {
                return this._Intervenants;
            }
            // The setter keeps the list reference it is given rather than copying it, so later Add
            // or Remove calls on the caller's list show up here, and the getter hands out that
            // same live list.
            set
            {
                this._Intervenants = value;
            }
        }

        private List<C_Z_Acteurs_liste_rdv> _Intervenants_Rdv;
        /// <summary>
        /// Intervenants_Rdv is a separate list of C_Z_Acteurs_liste_rdv entries; nothing keeps it
        /// in step with Intervenants, so the two may differ in length, content and order.
        /// </summary>
        public List<C_Z_Acteurs_liste_rdv> Intervenants_Rdv
        {

            get
            {
                return this._Intervenants_Rdv;
            }
            set
            {
                this._Intervenants_Rdv = value;
            }
        }





    }

    #endregion

    #region Classe Parasitaires

    /// <summary>
    /// Holds twelve free strings, including constat texts, Doc_Remis, two conclusion values, a
    /// duration, three Chk_InfoDO values and a related text; none of them is computed from the
    /// others.
    /// </summary>
    public class C_Z_Parasitaire_General
    {


        public C_Z_Parasitaire_General()
        {
        }

        private string _Constat_traitements;
        public string Constat_traitements
        {

            get
            {
                return this._Constat_traitements;
            }
            set
            {
                this._Constat_traitements = value;
            }
        }

        private string _Constat_arretes;
        public string Constat_arretes
        {

            get
            {
                return this._Constat_arretes;
            }
            set
            {
                this._Constat_arretes = value;
            }
        }

        private string _Doc_Remis;
        public string Doc_Remis
        {

            get
            {
                return this._Doc_Remis;
            }
            set
            {
                this._Doc_Remis = value;
            }
        }

        private string _Constat_Diverses;
        public string Constat_Diverses
        {

            get
            {
                return this._Constat_Diverses;
            }
            set
            {
                this._Constat_Diverses = value;
            }
        }

        /// <summary>
        /// Conclusion and Conclusion_manuelle are separate fields; setting one never changes the
        /// other, so code that shows a single conclusion must choose between them itself.
        /// </summary>
        private string _Conclusion;
        public string Conclusion
        {

            get
            {
                return this._Conclusion;
            }
            set
            {
                this._Conclusion = value;
            }
        }

        private string _Constat_Diverses_dossier;
        public string Constat_Diverses_dossier
        {

            get
            {
                return this._Constat_Diverses_dossier;
            }
            set
            {
                this._Constat_Diverses_dossier = value;
            }
        }

        private string _Conclusion_manuelle;
        public string Conclusion_manuelle
        {

            get
            {
                return this._Conclusion_manuelle;
            }
            set
            {
                this._Conclusion_manuelle = value;
            }
        }

        /// <summary>
        /// duree_terrain is kept as text, so no unit or numeric range is enforced; "1h30" and "90"
        /// are both stored exactly as given. Its lower-case name also matters for name-based
        /// lookups.
        /// </summary>
        private string _duree_terrain;
        public string duree_terrain
        {

            get
            {
                return this._duree_terrain;
            }
            set
            {
                this._duree_terrain = value;
            }
        }

        /// <summary>
        /// The Chk_ properties are strings, not booleans, so a checked state could arrive as
        /// "True", "1" or any other text. The class does not normalise it, so comparisons must
        /// match whatever convention the filling code used. A null value means the property was
        /// never set.
        /// </summary>
        private string _Chk_InfoDO_Traitements;
        public string Chk_InfoDO_Traitements
        {

            get
            {
                return this._Chk_InfoDO_Traitements;
            }
            set
            {
                this._Chk_InfoDO_Traitements = value;
            }
        }

        private string _Chk_InfoDO_Presence;
        public string Chk_InfoDO_Presence
        {

            get
            {
                return this._Chk_InfoDO_Presence;
            }
            set
            {
                this._Chk_InfoDO_Presence = value;
            }
        }

        private string _Chk_InfoDO_Notice_technique;
        public string Chk_InfoDO_Notice_technique
        {

            get
            {
                return this._Chk_InfoDO_Notice_technique;
            }
            set
            {
                this._Chk_InfoDO_Notice_technique = value;
            }
        }

        /// <summary>
        /// Txt_Info_DO is independent of the three Chk_InfoDO values; it can hold text while all of
        /// them are null, and the reverse.
        /// </summary>
        private string _Txt_Info_DO;
        public string Txt_Info_DO
        {

            get
            {
                return this._Txt_Info_DO;
            }
            set
            {
                this._Txt_Info_DO = value;
            }
        }
    }

    #endregion
}
