/*
 * Holds one record of test values as a plain mutable object, with one static sort. Almost every
 * value sits in a private field behind a get/set property that stores and returns it unchanged.
 * The exception is id_classement_champs, whose setter passes the value through Convert.ToString.
 * No member reads another, so values can be set in any order, and nothing here derives or checks
 * one from another. Seven values and enveloppe_order are numeric and read as 0 until set; the rest
 * are strings that read as null until set. Trier_Essai reorders a caller's list of these records
 * by NomEssai and hands back a new sorted list through its ref parameter.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.Virtualisation
{
     /// <summary>
     /// Instances carry storage only. A freshly built record has null in every string property and
     /// 0 in every numeric one, and code that reads values must allow for both.
     /// </summary>
     public class C_Z_INFILT_AD_ESSAI
    {
        /// <summary>
        /// Each backing field below is reached through the property of the same name without the
        /// underscore. ValiditeDnul and ResultatQ4PaConfiance use differently named fields, which
        /// are noted at those properties.
        /// </summary>
        private string _ClefComposant;
        private string _ClefEnveloppe;
        private string _NomEssai;
        private string _NomEssaiFiltreCaract;
        /// <summary>
        /// Double fields default to 0, so a reading that was never set cannot be told apart from a
        /// stored zero by value alone. The string fields default to null instead.
        /// </summary>
        private double _Tempext;
        private double _Tempint;
        /// <summary>
        /// Kept as text, unlike PressionMesure, which is a double. Any parsing or formatting of
        /// this value happens in the code that sets or reads it, not in this class.
        /// </summary>
        private string _PressionCalc;
        private double _PressionMesure;
        private string _Humidite;
        private string _MasseVolE;
        private string _MasseVolI;
        private double _VentBeaufort;
        private double _VentNoeuds;
        private string _Methode;
        private string _DebitNulP01plus;
        private string _DebitNulP01moins;
        private string _DebitNulP01;
        private string _DebitNulP02plus;
        private string _DebitNulP02moins;
        private string _DebitNulP02;
        private string _DebitNulValidite;

        private string _Essaipalier;
        private string _RefEssai;
        private string _EssaiType;
        private string _EssaiDate;
        private string _EssaiPositionOp;
        private double _TempextApEssai;
        private double _TempintApEssai;
        
        private string _ResultatCenv;
        private string _ResultatCenvmin;
        private string _ResultatCenvmax;

        private string _Resultatn;
        private string _Resultatnmin;
        private string _Resultatnmax;

        private string _ResultatCl;
        private string _ResultatClmin;
        private string _ResultatClmax;

        private string _ResultatCorrelation;

        private string _ResultatV50;
        private string _ResultatV50min;
        private string _ResultatV50max;
        private string _ResultatV50Confiance;

        private string _ResultatQ50;
        private string _ResultatQ50min;
        private string _ResultatQ50max;


        private string _Resultatn50;
        private string _Resultatn50min;
        private string _Resultatn50max;
        private string _Resultatn50Confiance;


        private string _ResultatV4;
        private string _ResultatV4min;
        private string _ResultatV4max;
        private string _ResultatV4Confiance;

        private string _ResultatQ4Pa;
        private string _ResultatQ4Pamin;
        private string _ResultatQ4Pamax;
        private string _ResultatQ4PConfiance;
        
        private string _ResultatSurfacefuiteEQ;
        private string _ResultatSurfacefuiteEQEPR;
        private string _ResultatSurfacefuiteEQFPR;
        
        private string _GraphiqueBiLog;
     
        private string _ValiditeTemp;
        private string _ValiditeVent;
        private string _ValiditeDnul5;
        private string _ValiditePre50;
        private string _ValiditePre10;
        private string _ValiditePalier;
        private string _ValiditeIncV4;
        private string _ValiditeRcarre;
        private string _ValiditeN;


        private string _Validitecommentaires;
        private string _Provenance;
        private string _CommentaireOuverture;
        private string _MomentMesure;


        private string _But;
        private string _MethodeB1;
        private string _MethodeB2;
        private string _MethodeB3;
        private string _MethodeB4;
        private string _MethodeB5;
        private string _MethodeB6;
        private string _MethodeB7;

        private string _id_classement_champs;
        /// <summary>
        /// Convert.ToString on a string argument returns that same string, and null stays null. The
        /// stored value therefore always matches what was assigned.
        /// </summary>
        public string id_classement_champs { get => _id_classement_champs; set => _id_classement_champs = Convert.ToString(value); }

        /// <summary>
        /// Sorts by NomEssai in ascending order with the default string comparer, which compares by
        /// culture and puts null names before any text. Because _liste is passed by ref, the
        /// caller's variable is replaced by a new List. The list object passed in keeps its old
        /// order for anyone else holding it. Example: names "B2", null, "A1" come back as null,
        /// "A1", "B2". _liste must not be null, since Count is read first.
        /// </summary>
        public static void Trier_Essai(ref List<C_Z_INFILT_AD_ESSAI> _liste)
        {
            {
                // When the list is empty nothing runs, and the caller keeps the very same list
                // object rather than a new copy.
                if (_liste.Count > 0)
                {
                    // A constant key gives every element the same key, and LINQ's OrderBy is
                    // stable, so this pass copies the list in its current order. ToList builds
                    // that copy at once, so it no longer depends on _liste.
                    var query1 = _liste.OrderBy(a => 0).ToList();
                    // OrderBy is stable here too, so records that share a NomEssai keep their
                    // input order. For example, two entries both named "A" come out in the order
                    // they went in.
                    var query2 = query1.OrderBy(b => b.NomEssai).ToList();
                    // Assigning to the ref parameter is what gives the caller the sorted result.
                    // Until this line runs, the caller's variable still points at the unsorted
                    // list.
                    _liste = query2;

                }
            }
        }
        /// <summary>
        /// A public field with no property, unlike the other values. Being an int, it reads 0 until
        /// something assigns it.
        /// </summary>
        public int enveloppe_order;
        /// <summary>
        /// Leaves every field at its default, so callers fill in values through the setters
        /// afterwards.
        /// </summary>
        public C_Z_INFILT_AD_ESSAI()
        {
        }
        public C_Z_INFILT_AD_ESSAI(C_Z_INFILT_AD_ESSAI element)
        {
        }
        public string ClefComposant
        {
            get { return _ClefComposant; }
            set { _ClefComposant = value; }
        }
        public string ClefEnveloppe
        {
            get { return _ClefEnveloppe; }
            set { _ClefEnveloppe = value; }
        }

        /// <summary>
        /// NomEssai is the sort key that Trier_Essai uses. Changing it after a sort does not move
        /// the record in any list already sorted.
        /// </summary>
        public string NomEssai
        {
            get { return _NomEssai; }
            set { _NomEssai = value; }
        }

        public string NomEssaiFiltreCaract
        {
            get { return _NomEssaiFiltreCaract; }
            set { _NomEssaiFiltreCaract = value; }
        }
        public double Tempext
        {
            get { return _Tempext; }
            set { _Tempext = value; }
        }
        public double Tempint
        {
            get { return _Tempint; }
            set { _Tempint = value; }
        }

        public string PressionCalc
        {
            get { return _PressionCalc; }
            set { _PressionCalc = value; }
        }
        public double PressionMesure
        {
            get { return _PressionMesure; }
            set { _PressionMesure = value; }
        }
        public string Humidite
        {
            get { return _Humidite; }
            set { _Humidite = value; }
        }
        public string MasseVolE
        {
            get { return _MasseVolE; }
            set { _MasseVolE = value; }
        }
        public string MasseVolI
        {
            get { return _MasseVolI; }
            set { _MasseVolI = value; }
        }
        public double VentBeaufort
        {
            get { return _VentBeaufort; }
            set { _VentBeaufort = value; }
        }
        public double VentNoeuds
        {
            get { return _VentNoeuds; }
            set { _VentNoeuds = value; }
        }
        public string Methode
        {
            get { return _Methode; }
            set { _Methode = value; }
        }
        public string DebitNulP01plus
        {
            get { return _DebitNulP01plus; }
            set { _DebitNulP01plus = value; }
        }
        public string DebitNulP01moins
        {
            get { return _DebitNulP01moins; }
            set { _DebitNulP01moins = value; }
        }
        public string DebitNulP01
        {
            get { return _DebitNulP01; }
            set { _DebitNulP01 = value; }
        }
        public string DebitNulP02plus
        {
            get { return _DebitNulP02plus; }
            set { _DebitNulP02plus = value; }
        }
        public string DebitNulP02moins
        {
            get { return _DebitNulP02moins; }
            set { _DebitNulP02moins = value; }
        }
        public string DebitNulP02
        {
            get { return _DebitNulP02; }
            set { _DebitNulP02 = value; }
        }
        public string DebitNulValidite
        {
            get { return _DebitNulValidite; }
            set { _DebitNulValidite = value; }
        }
        public string Essaipalier
        {   get { return _Essaipalier; }
            set { _Essaipalier = value; }
        }
        public string RefEssai
        {
            get { return _RefEssai; }
            set { _RefEssai = value; }
        }
        public string EssaiType
        {
            get { return _EssaiType; }
            set { _EssaiType = value; }
        }
        public string EssaiDate
        {
            get { return _EssaiDate; }
            set { _EssaiDate = value; }
        }
        public string EssaiPositionOp
        {
            get { return _EssaiPositionOp; }
            set { _EssaiPositionOp = value; }
        }
        public double TempextApEssai
        {
            get { return _TempextApEssai; }
            set { _TempextApEssai = value; }
        }
        public double TempintApEssai
        {
            get { return _TempintApEssai; }
            set { _TempintApEssai = value; }
        }


        /// <summary>
        /// Each result and its min and max companions are separate strings. Setting one never
        /// touches the others, so keeping them consistent falls to the code that assigns them.
        /// </summary>
        public string ResultatCenv
        {
            get { return _ResultatCenv; }
            set { _ResultatCenv = value; }
        }
        public string ResultatCenvmin
        {
            get { return _ResultatCenvmin; }
            set { _ResultatCenvmin = value; }
        }
        public string ResultatCenvmax
        {
            get { return _ResultatCenvmax; }
            set { _ResultatCenvmax = value; }
        }


        public string Resultatn
        {
            get { return _Resultatn; }
            set { _Resultatn = value; }
        }
        public string Resultatnmin
        {
            get { return _Resultatnmin; }
            set { _Resultatnmin = value; }
        }
        public string Resultatnmax
        {
            get { return _Resultatnmax; }
            set { _Resultatnmax = value; }
        }


        public string ResultatCl
        {
            get { return _ResultatCl; }
            set { _ResultatCl = value; }
        }
        public string ResultatClmin
        {
            get { return _ResultatClmin; }
            set { _ResultatClmin = value; }
        }
        public string ResultatClmax
        {
            get { return _ResultatClmax; }
            set { _ResultatClmax = value; }
        }

        public string ResultatCorrelation
        {
            get { return _ResultatCorrelation; }
            set { _ResultatCorrelation = value; }
        }

        /// <summary>
        /// Each of these three properties maps to the field with the same suffix. They are declared
        /// in a different order than their fields (EQFPR before EQEPR), so match them by name, not
        /// by position.
        /// </summary>
        public string ResultatSurfacefuiteEQ
        {
            get { return _ResultatSurfacefuiteEQ; }
            set { _ResultatSurfacefuiteEQ = value; }
        }
        public string ResultatSurfacefuiteEQFPR
        {
            get { return _ResultatSurfacefuiteEQFPR; }
            set { _ResultatSurfacefuiteEQFPR = value; }
        }
        public string ResultatSurfacefuiteEQEPR
        {
            get { return _ResultatSurfacefuiteEQEPR; }
            set { _ResultatSurfacefuiteEQEPR = value; }
        }
        public string ResultatV50
        {
            get { return _ResultatV50; }
            set { _ResultatV50 = value; }
        }
        public string ResultatV50min
        {
            get { return _ResultatV50min; }
            set { _ResultatV50min = value; }
        }
        public string ResultatV50max
        {
            get { return _ResultatV50max; }
            set { _ResultatV50max = value; }
        }
        public string ResultatV50Confiance
        {
            get { return _ResultatV50Confiance; }
            set { _ResultatV50Confiance = value; }
        }

        public string ResultatQ50
        {
            get { return _ResultatQ50; }
            set { _ResultatQ50 = value; }
        }
        public string ResultatQ50min
        {
            get { return _ResultatQ50min; }
            set { _ResultatQ50min = value; }
        }
        public string ResultatQ50max
        {
            get { return _ResultatQ50max; }
            set { _ResultatQ50max = value; }
        }

        public string Resultatn50
        {
            get { return _Resultatn50; }
            set { _Resultatn50 = value; }
        }
        public string Resultatn50min
        {
            get { return _Resultatn50min; }
            set { _Resultatn50min = value; }
        }
        public string Resultatn50max
        {
            get { return _Resultatn50max; }
            set { _Resultatn50max = value; }
        }
        public string Resultatn50Confiance
        {
            get { return _Resultatn50Confiance; }
            set { _Resultatn50Confiance = value; }
        }



        public string ResultatV4
        {
            get { return _ResultatV4; }
            set { _ResultatV4 = value; }
        }
        public string ResultatV4min
        {
            get { return _ResultatV4min; }
            set { _ResultatV4min = value; }
        }
        public string ResultatV4max
        {
            get { return _ResultatV4max; }
            set { _ResultatV4max = value; }
        }
        public string ResultatV4Confiance
        {
            get { return _ResultatV4Confiance; }
            set { _ResultatV4Confiance = value; }
        }

        public string ResultatQ4Pa
        {
            get { return _ResultatQ4Pa; }
            set { _ResultatQ4Pa = value; }
        }
        public string ResultatQ4Pamin
        {
            get { return _ResultatQ4Pamin; }
            set { _ResultatQ4Pamin = value; }
        }
        public string ResultatQ4Pamax
        {
            get { return _ResultatQ4Pamax; }
            set { _ResultatQ4Pamax = value; }
        }
        /// <summary>
        /// The property name ends in PaConfiance, but the backing field is _ResultatQ4PConfiance.
        /// Code that goes by field name must use that spelling.
        /// </summary>
        public string ResultatQ4PaConfiance
        {
            get { return _ResultatQ4PConfiance; }
            set { _ResultatQ4PConfiance = value; }
        }
        public string GraphiqueBiLog
        {
            get { return _GraphiqueBiLog; }
            set { _GraphiqueBiLog = value; }
        }


        /// <summary>
        /// These values are stored exactly as given; the class never sets any of them itself. Their
        /// content depends entirely on the code that assigns them.
        /// </summary>
        public string ValiditeTemp
        {
            get { return _ValiditeTemp; }
            set { _ValiditeTemp = value; }
        }
        public string ValiditeVent
        {
            get { return _ValiditeVent; }
            set { _ValiditeVent = value; }
        }

        /// <summary>
        /// Exposes the field _ValiditeDnul5 under the shorter name ValiditeDnul. Searching for the
        /// property name will not find the field.
        /// </summary>
        public string ValiditeDnul
        {
            get { return _ValiditeDnul5; }
            set { _ValiditeDnul5 = value; }
        }

        public string ValiditePre50
        {
            get { return _ValiditePre50; }
            set { _ValiditePre50 = value; }
        }
        public string ValiditePre10
        {
            get { return _ValiditePre10; }
            set { _ValiditePre10 = value; }
        }
        public string ValiditePalier
        {
            get { return _ValiditePalier; }
            set { _ValiditePalier = value; }
        }
        public string ValiditeIncV4
        {
            get { return _ValiditeIncV4; }
            set { _ValiditeIncV4 = value; }
        }
        public string ValiditeRcarre
        {
            get { return _ValiditeRcarre; }
            set { _ValiditeRcarre = value; }
        }

        public string ValiditeN
        {
            get { return _ValiditeN; }
            set { _ValiditeN = value; }
        }


        public string Validitecommentaires
        {
            get { return _Validitecommentaires; }
            set { _Validitecommentaires = value; }
        }

        public string Provenance
        {
            get { return _Provenance; }
            set { _Provenance = value; }
        }
        public string CommentaireOuverture
        {
            get { return _CommentaireOuverture; }
            set { _CommentaireOuverture = value; }
        }
        public string MomentMesure
        {
            get { return _MomentMesure; }
            set { _MomentMesure = value; }
        }


        /// <summary>
        /// But and the seven MethodeB slots below are independent strings. None of them is tied to
        /// Methode or to one another, so each must be set on its own.
        /// </summary>
        public string But
        {
            get { return _But; }
            set { _But = value; }
        }
        public string MethodeB1
        {
            get { return _MethodeB1; }
            set { _MethodeB1 = value; }
        }
        public string MethodeB2
        {
            get { return _MethodeB2; }
            set { _MethodeB2 = value; }
        }
        public string MethodeB3
        {
            get { return _MethodeB3; }
            set { _MethodeB3 = value; }
        }
        public string MethodeB4
        {
            get { return _MethodeB4; }
            set { _MethodeB4 = value; }
        }
        public string MethodeB5
        {
            get { return _MethodeB5; }
            set { _MethodeB5 = value; }
        }
        public string MethodeB6
        {
            get { return _MethodeB6; }
            set { _MethodeB6 = value; }
        }
        public string MethodeB7
        {
            get { return _MethodeB7; }
            set { _MethodeB7 = value; }
        }



    }



}
