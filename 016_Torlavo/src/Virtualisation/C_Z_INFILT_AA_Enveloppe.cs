/*
 * Holds the descriptive data, measured quantities and report text for one envelope as plain
 * mutable properties, and sorts lists of these objects by name. Every property reads and writes
 * its private field directly, with no validation, conversion or change notification, so any value
 * is accepted as set, including null strings and zero, negative or NaN numbers. Dimensions and the
 * year are numbers. Counts, targets, result values with their min, max and confidence companions,
 * and validity flags are all text, so nothing here compares or computes with them. Until set,
 * strings are null and numbers are zero.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using static System.Windows.Forms.DataFormats;


namespace Torlavo.Virtualisation
{
    /// <summary>
    /// No property depends on another, so changing one never updates a related one; callers that
    /// need related values to agree must set each of them.
    /// </summary>
    public class C_Z_INFILT_AA_Enveloppe
    {
        // ATTRIBUTS	

        private string _ClefComposant;
        /// <summary>
        /// This is the sort key used by Trier_Enveloppes. A null value is allowed and sorts ahead
        /// of any text.
        /// </summary>
        private string _NomEnveloppe;
        /// <summary>
        /// This value is kept apart from _NomEnveloppe. Setting the name does not refresh it, so
        /// the two can differ unless the caller sets both.
        /// </summary>
        private string _NomEnveloppeFiltreCaractere;
        /// <summary>
        /// The area and height fields below start at 0 and take any double. None is derived from
        /// another inside this class.
        /// </summary>
        private Double _EnvAireETbat;
        private Double _EnvAireF;
        private Double _EnvAireSHORNT;
        private Double _EnvAireSHLM;
        private Double _EnvHauteur;
        /// <summary>
        /// The volume is stored, not computed, so changing _EnvHauteur or an area leaves it
        /// unchanged.
        /// </summary>
        private Double _EnvVolume;
        /// <summary>
        /// _PrecisionMesure and _PrecisionMesureAT are independent numbers. _Precision_text is a
        /// third value, held as text and not linked to either of them.
        /// </summary>
        private Double _PrecisionMesure;
        private Double _PrecisionMesureAT;
        private string _Precision_text;
        private string _Commentaires;
        private string _EtatConstruct;
        private string _UsageBatiment;
        private string _TypeBatiment;
        private string _TypeMateriaux;
        private string _ModeConstructif;
        /// <summary>
        /// The year is an Int32 that stays 0 until set, while _Permisconstruire and _Altitude
        /// beside it are held as strings.
        /// </summary>
        private Int32 _Annee;
        private string _Permisconstruire;
        private string _Altitude;
        private string _TypeChauffage;
        private string _TypeClimatisation;
        private string _TypeVentilation;
        private string _TypeIsolation;
        // RESULTATS MOYENNES
        private string _ResultatCenv;
        private string _ResultatCenvmin;
        private string _ResultatCenvmax;
        private string _Resultatn;
        private string _Resultatnmin;
        private string _Resultatnmax;
        private string _Resultatr;
        private string _Resultatrmin;
        private string _Resultatrmax;
        private string _ResultatCl;
        private string _ResultatClmin;
        private string _ResultatClmax;
        private string _ResultatSurfacefuiteEQ;
        /////// V50ET Q50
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
        ////// V4ET Q4PA
        private string _ResultatQ4Pa;
        private string _ResultatQ4Pamin;
        private string _ResultatQ4Pamax;
        private string _ResultatQ4PConfiance;
        private string _ResultatV4;
        private string _ResultatV4min;
        private string _ResultatV4max;
        private string _ResultatV4Confiance;
        ////// CONCLUSIOON
        private string _GraphiqueBiLog;
        private string _ConclusionQ4Pa;
        private string _EssaiRetenu;

        // REGLES REFERENCE CONSTANTE
        private string _ValiditeRCTemp;
        private string _ValiditeRCVent;
        private string _ValiditeRCDnul;
        private string _ValiditeRCPre50;
        private string _ValiditeRCPre10;
        private string _ValiditeRCPalier;
        private string _ValiditeIncV4;
        private string _ValiditeRCcommentaires;


        // PARAMETRES ENV
        private Double _EnvLgDeperditive;



        // AUTRES CONFIGURATIONS RAPPORT
        private string _InfoCompl;
        private string _PositionPorte;
        private string _Photo_Justif;
        /// <summary>
        /// These counts are held as strings, so a value such as "3" is stored exactly as given and
        /// is never checked to be a whole number.
        /// </summary>
        private string _NbrNiveau;
        private string _NbrLogement;
        private string _EnvHauteurSpe;
        private string _SurfaceBatiment;
        /// <summary>
        /// The objectives are text, so any comparison against a measured result has to parse both
        /// sides outside this class.
        /// </summary>
        private string _ObjectifPermea;
        private string _ObjectifN50;
        private string _ObjectifGlobalPermea;
        private string _ObjectifGlobalN50;
        private string _ObjectifLabel;
        private string _TypeBatimentTeste;
        private string _Reglementation;
        private string _MaitreOuvrage;
        /// <summary>
        /// This setting is a string, not a bool, and this class gives no meaning to any particular
        /// value.
        /// </summary>
        private string _AfficherRCombineRapport;

        private string _id_classement_champs;
        /// <summary>
        /// The block-bodied accessors behave the same as the expression-bodied ones used elsewhere:
        /// a plain get and set on the backing field.
        /// </summary>
        public string id_classement_champs
        {
            get { return _id_classement_champs; }
            set { _id_classement_champs = value; }
        }

        /// <summary>
        /// Builds a new list ordered by NomEnveloppe using the default string comparer, which
        /// follows current-culture rules and puts null names first. Equal names keep their relative
        /// order because OrderBy is stable. Because the parameter is passed by ref, the caller's
        /// variable is redirected to the new list, while any other reference to the old list still
        /// sees the old order. A null list throws ArgumentNullException. For example, the names
        /// "B", null, "A" come out as null, "A", "B".
        /// </summary>
        static public void Trier_Enveloppes(ref List<C_Z_INFILT_AA_Enveloppe> _liste)
        {
            // ToList evaluates the ordering at once, so renaming an element later does not reorder
            // the returned list.
            _liste = _liste.OrderBy(e => e.NomEnveloppe).ToList();
        }

        // CONSTRUCTEUR

        public C_Z_INFILT_AA_Enveloppe()
        {

        }

        public C_Z_INFILT_AA_Enveloppe(C_Z_INFILT_AA_Enveloppe element)
        {
        }

        public string ClefComposant
        {
            get => _ClefComposant;
            set => _ClefComposant = value;
        }

        public string NomEnveloppeFiltreCaractere
        {
            get => _NomEnveloppeFiltreCaractere;
            set => _NomEnveloppeFiltreCaractere = value;
        }

        /// <summary>
        /// Changing the name after a sort does not move the element in any list; Trier_Enveloppes
        /// has to be called again.
        /// </summary>
        public string NomEnveloppe
        {
            get => _NomEnveloppe;
            set => _NomEnveloppe = value;
        }

        public double EnvAireETbat
        {
            get => _EnvAireETbat;
            set => _EnvAireETbat = value;
        }

        public double EnvAireF
        {
            get => _EnvAireF;
            set => _EnvAireF = value;
        }

        public double EnvAireSHORNT
        {
            get => _EnvAireSHORNT;
            set => _EnvAireSHORNT = value;
        }

        public double EnvAireSHLM
        {
            get => _EnvAireSHLM;
            set => _EnvAireSHLM = value;
        }

        public double EnvHauteur
        {
            get => _EnvHauteur;
            set => _EnvHauteur = value;
        }

        /// <summary>
        /// The getter returns only what was last set, so it can disagree with the height and areas
        /// if they were changed afterwards.
        /// </summary>
        public double EnvVolume
        {
            get => _EnvVolume;
            set => _EnvVolume = value;
        }

        public double PrecisionMesure
        {
            get => _PrecisionMesure;
            set => _PrecisionMesure = value;
        }

        public double PrecisionMesureAT
        {
            get => _PrecisionMesureAT;
            set => _PrecisionMesureAT = value;
        }

        public string Precision_text
        {
            get => _Precision_text;
            set => _Precision_text = value;
        }

        public string Commentaires
        {
            get => _Commentaires;
            set => _Commentaires = value;
        }

        public string EtatConstruct
        {
            get => _EtatConstruct;
            set => _EtatConstruct = value;
        }

        public string TypeBatiment
        {
            get => _TypeBatiment;
            set => _TypeBatiment = value;
        }

        public string UsageBatiment
        {
            get => _UsageBatiment;
            set => _UsageBatiment = value;
        }

        public string TypeMateriaux
        {
            get => _TypeMateriaux;
            set => _TypeMateriaux = value;
        }

        public string ModeConstructif
        {
            get => _ModeConstructif;
            set => _ModeConstructif = value;
        }

        public string NbrNiveau
        {
            get => _NbrNiveau;
            set => _NbrNiveau = value;
        }

        public string NbrLogement
        {
            get => _NbrLogement;
            set => _NbrLogement = value;
        }

        public string EnvHauteurSpe
        {
            get => _EnvHauteurSpe;
            set => _EnvHauteurSpe = value;
        }

        public string SurfaceBatiment
        {
            get => _SurfaceBatiment;
            set => _SurfaceBatiment = value;
        }

        public string ObjectifPermea
        {
            get => _ObjectifPermea;
            set => _ObjectifPermea = value;
        }

        public string ObjectifN50
        {
            get => _ObjectifN50;
            set => _ObjectifN50 = value;
        }

        public string ObjectifGlobalPermea
        {
            get => _ObjectifGlobalPermea;
            set => _ObjectifGlobalPermea = value;
        }

        public string ObjectifGlobalN50
        {
            get => _ObjectifGlobalN50;
            set => _ObjectifGlobalN50 = value;
        }

        public string ObjectifLabel
        {
            get => _ObjectifLabel;
            set => _ObjectifLabel = value;
        }

        public string TypeBatimentTeste
        {
            get => _TypeBatimentTeste;
            set => _TypeBatimentTeste = value;
        }

        public string Reglementation
        {
            get => _Reglementation;
            set => _Reglementation = value;
        }

        public string MaitreOuvrage
        {
            get => _MaitreOuvrage;
            set => _MaitreOuvrage = value;
        }
        /// <summary>
        /// A value of 0 means either never set or set to 0 on purpose, and this type cannot tell
        /// the two apart.
        /// </summary>
        public int Annee
        {
            get => _Annee;
            set => _Annee = value;
        }

        public string Permisconstruire
        {
            get => _Permisconstruire;
            set => _Permisconstruire = value;
        }

        public string Altitude
        {
            get => _Altitude;
            set => _Altitude = value;
        }

        public string TypeChauffage
        {
            get => _TypeChauffage;
            set => _TypeChauffage = value;
        }
        public string TypeClimatisation
        {
            get => _TypeClimatisation;
            set => _TypeClimatisation = value;
        }

        public string TypeVentilation
        {
            get => _TypeVentilation;
            set => _TypeVentilation = value;
        }

        public string TypeIsolation
        {
            get => _TypeIsolation;
            set => _TypeIsolation = value;
        }

        /// <summary>
        /// The text comes back exactly as stored, so number formatting, including the decimal
        /// separator, is whatever the setter supplied.
        /// </summary>
        public string ResultatCenv
        {
            get => _ResultatCenv;
            set => _ResultatCenv = value;
        }
        public string ResultatCenvmin
        {
            get => _ResultatCenvmin;
            set => _ResultatCenvmin = value;
        }
        public string ResultatCenvmax
        {
            get => _ResultatCenvmax;
            set => _ResultatCenvmax = value;
        }

        public string Resultatn
        {
            get => _Resultatn;
            set => _Resultatn = value;
        }
        public string Resultatnmin
        {
            get => _Resultatnmin;
            set => _Resultatnmin = value;
        }
        public string Resultatnmax
        {
            get => _Resultatnmax;
            set => _Resultatnmax = value;
        }

        public string Resultatr
        {
            get => _Resultatr;
            set => _Resultatr = value;
        }
        public string Resultatrmin
        {
            get => _Resultatrmin;
            set => _Resultatrmin = value;
        }
        public string Resultatrmax
        {
            get => _Resultatrmax;
            set => _Resultatrmax = value;
        }

        public string ResultatCl
        {
            get => _ResultatCl;
            set => _ResultatCl = value;
        }
        public string ResultatClmin
        {
            get => _ResultatClmin;
            set => _ResultatClmin = value;
        }
        public string ResultatClmax
        {
            get => _ResultatClmax;
            set => _ResultatClmax = value;
        }
        /// <summary>
        /// This result stands alone, with no min or max companion, unlike the groups above it.
        /// </summary>
        public string ResultatSurfacefuiteEQ
        {
            get => _ResultatSurfacefuiteEQ;
            set => _ResultatSurfacefuiteEQ = value;
        }

        public string ResultatV50
        {
            get => _ResultatV50;
            set => _ResultatV50 = value;
        }
        public string ResultatV50min
        {
            get => _ResultatV50min;
            set => _ResultatV50min = value;
        }
        public string ResultatV50max
        {
            get => _ResultatV50max;
            set => _ResultatV50max = value;
        }
        /// <summary>
        /// The confidence is stored apart from the V50 bounds, so updating ResultatV50min or
        /// ResultatV50max leaves it unchanged.
        /// </summary>
        public string ResultatV50Confiance
        {
            get => _ResultatV50Confiance;
            set => _ResultatV50Confiance = value;
        }

        public string ResultatQ50
        {
            get => _ResultatQ50;
            set => _ResultatQ50 = value;
        }
        public string ResultatQ50min
        {
            get => _ResultatQ50min;
            set => _ResultatQ50min = value;
        }
        public string ResultatQ50max
        {
            get => _ResultatQ50max;
            set => _ResultatQ50max = value;
        }

        public string Resultatn50
        {
            get => _Resultatn50;
            set => _Resultatn50 = value;
        }
        public string Resultatn50min
        {
            get => _Resultatn50min;
            set => _Resultatn50min = value;
        }
        public string Resultatn50max
        {
            get => _Resultatn50max;
            set => _Resultatn50max = value;
        }
        public string Resultatn50Confiance
        {
            get => _Resultatn50Confiance;
            set => _Resultatn50Confiance = value;
        }

        public string ResultatQ4Pa
        {
            get => _ResultatQ4Pa;
            set => _ResultatQ4Pa = value;
        }

        public string ResultatQ4Pamin
        {
            get => _ResultatQ4Pamin;
            set => _ResultatQ4Pamin = value;
        }

        public string ResultatQ4Pamax
        {
            get => _ResultatQ4Pamax;
            set => _ResultatQ4Pamax = value;
        }
        /// <summary>
        /// This is the confidence string for the Q4Pa group, set and read independently of
        /// ResultatQ4Pamin and ResultatQ4Pamax.
        /// </summary>
        public string ResultatQ4PConfiance
        {
            get => _ResultatQ4PConfiance;
            set => _ResultatQ4PConfiance = value;
        }

        public string ResultatV4
        {
            get => _ResultatV4;
            set => _ResultatV4 = value;
        }
        public string ResultatV4min
        {
            get => _ResultatV4min;
            set => _ResultatV4min = value;
        }
        public string ResultatV4max
        {
            get => _ResultatV4max;
            set => _ResultatV4max = value;
        }
        public string ResultatV4Confiance
        {
            get => _ResultatV4Confiance;
            set => _ResultatV4Confiance = value;
        }

        /// <summary>
        /// The property holds a string only, and this class neither produces nor reads any chart
        /// from it.
        /// </summary>
        public string GraphiqueBiLog
        {
            get => _GraphiqueBiLog;
            set => _GraphiqueBiLog = value;
        }
        public string ConclusionQ4Pa
        {
            get => _ConclusionQ4Pa;
            set => _ConclusionQ4Pa = value;
        }
        /// <summary>
        /// Any text is accepted here, and nothing ties it to one of the stored result groups.
        /// </summary>
        public string EssaiRetenu
        {
            get => _EssaiRetenu;
            set => _EssaiRetenu = value;
        }

        /// <summary>
        /// Each validity property from here through ValiditeIncV4 is free text, and none is
        /// combined with the others in this class.
        /// </summary>
        public string ValiditeRCTemp
        {
            get => _ValiditeRCTemp;
            set => _ValiditeRCTemp = value;
        }
        public string ValiditeRCVent
        {
            get => _ValiditeRCVent;
            set => _ValiditeRCVent = value;
        }

        public string ValiditeRCDnul
        {
            get => _ValiditeRCDnul;
            set => _ValiditeRCDnul = value;
        }
        public string ValiditeRCPre50
        {
            get => _ValiditeRCPre50;
            set => _ValiditeRCPre50 = value;
        }
        public string ValiditeRCPre10
        {
            get => _ValiditeRCPre10;
            set => _ValiditeRCPre10 = value;
        }
        public string ValiditeRCPalier
        {
            get => _ValiditeRCPalier;
            set => _ValiditeRCPalier = value;
        }
        public string ValiditeIncV4
        {
            get => _ValiditeIncV4;
            set => _ValiditeIncV4 = value;
        }
        public string ValiditeRCcommentaires
        {
            get => _ValiditeRCcommentaires;
            set => _ValiditeRCcommentaires = value;
        }

        /// <summary>
        /// The property returns 0 if it was never set, which cannot be told apart from a real zero
        /// value.
        /// </summary>
        public double EnvLgDeperditive
        {
            get => _EnvLgDeperditive;
            set => _EnvLgDeperditive = value;
        }

        public string InfoCompl
        {
            get => _InfoCompl;
            set => _InfoCompl = value;
        }
        public string PositionPorte
        {
            get => _PositionPorte;
            set => _PositionPorte = value;
        }
        /// <summary>
        /// The text is stored as given, and nothing here checks what it refers to.
        /// </summary>
        public string Photo_Justif
        {
            get => _Photo_Justif;
            set => _Photo_Justif = value;
        }

        /// <summary>
        /// Because this setting is text rather than a bool, null, empty and any other string are
        /// all possible states that readers must handle.
        /// </summary>
        public string AfficherRCombineRapport
        {
            get => _AfficherRCombineRapport;
            set => _AfficherRCombineRapport = value;
        }

    }



}
