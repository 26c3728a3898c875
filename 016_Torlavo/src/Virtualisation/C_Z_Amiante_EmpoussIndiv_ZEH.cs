/*
 * Holds one record as a flat set of public string properties, plus one static helper, Trier_Zone,
 * that reorders a list of such records by id_classement_champs. No property converts, validates or
 * updates another, so counts, flags, results and dates all travel as text exactly as a caller set
 * them, and each starts null. Many stems recur under suffixes: an unsuffixed or TEST version, then
 * a VALID and a CONT version, and filling one never fills the others. The one order of calls the
 * code needs is that id_classement_champs be set on each record before Trier_Zone runs, since that
 * key alone drives the sort.
 */
using Torlavo.Attribut;

using Torlavo.HelpDate;

using Torlavo.Simplification;


using System.Collections.Generic;

using System.Linq;


namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Instances are mutable reference objects with default equality, so two records holding the
    /// same strings still count as different items in a set or as dictionary keys, and Trier_Zone
    /// neither merges nor drops such duplicates.
    /// </summary>
    public class C_Z_Amiante_EmpoussIndiv_ZEH
    {
        #region Gestion du classement

        private string _id_classement_champs;
        /// <summary>
        /// Sort key used by Trier_Zone. Because it is a string, order is textual, not numeric: keys
        /// "2", "10", null and "1" come out as null, "1", "10", "2", since null sorts before any
        /// string and "10" precedes "2" on its first character. Zero-padded keys such as "02" and
        /// "10" keep numeric order.
        /// </summary>
        public string id_classement_champs
        {
            get;
            set;
        }

        #region Classement & Edition

        /// <summary>
        /// Permet de ranger la _liste des zones dans l'ordre du champ id_classement_champs
        /// </summary>
        /// <param name="_liste"></param>
        public static void Trier_Zone(ref List<C_Z_Amiante_EmpoussIndiv_ZEH> _liste)
        {
            // OrderBy builds a new list and the assignment replaces the caller's variable through
            // ref, so the list object passed in keeps its old order and any other reference to it
            // sees no change; the argument must be a variable, field or array element, not a
            // property, for ref to compile. The sort is stable, so records with equal keys keep
            // their relative order, and keys compare with the culture-sensitive default string
            // comparer. An empty list yields a new empty list; a null list throws
            // ArgumentNullException and a null element throws NullReferenceException in the key
            // selector once ToList runs the query.
            _liste = _liste.OrderBy(x => x.id_classement_champs).ToList();
        }
        #endregion
        #endregion



        #region Gestion des variables
        #region > Variables d'éditions
        /// <summary>
        /// Unsuffixed values with no VALID or CONT counterparts. Like every property in the class
        /// they accept any string, including empty and null, and keep the two apart, so code that
        /// tests whether a value is filled has to check for both.
        /// </summary>
        private string _ClefComposantZEH;
        public string ClefComposantZEH
        {
            get;
            set;
        }

        private string _NomZEH;
        public string NomZEH
        {
            get;
            set;
        }

        /// <summary>
        /// NePasAfficher and Exterieur are stored as text rather than bool, so their effect depends
        /// entirely on which strings writers put in and readers compare against; nothing here maps
        /// a value to true or false or rejects an unexpected one.
        /// </summary>
        private string _NePasAfficher;
        public string NePasAfficher
        {
            get;
            set;
        }

        private string _Exterieur;
        public string Exterieur
        {
            get;
            set;
        }

        #endregion


        #region > Variables d'éditions

        /// <summary>
        /// Codification through Tr have a single version each; only the stems from ObjectifLettre
        /// onward are repeated in the VALID and CONT sets.
        /// </summary>
        private string _Codification;
        public string Codification
        {
            get;
            set;
        }

        private string _Materiau;
        public string Materiau
        {
            get;
            set;
        }

        private string _Technique;
        public string Technique
        {
            get;
            set;
        }

        private string _Photo;
        public string Photo
        {
            get;
            set;
        }

        private string _Tr;
        public string Tr
        {
            get;
            set;
        }
        /// <summary>
        /// First of the unsuffixed stems ObjectifLettre through ObjOuvG that reappear with VALID
        /// and CONT suffixes. ObjectifLettre, ObjectifCategorie and Objectiflibelle are three
        /// independent strings, so changing one does not refresh the other two, here or in the
        /// suffixed sets.
        /// </summary>
        private string _ObjectifLettre;
        public string ObjectifLettre
        {
            get;
            set;
        }

        private string _ObjectifCategorie;
        public string ObjectifCategorie
        {
            get;
            set;
        }

        private string _Objectiflibelle;
        public string Objectiflibelle
        {
            get;
            set;
        }

        private string _EmpouAttendu;
        public string EmpouAttendu
        {
            get;
            set;
        }

        /// <summary>
        /// NbrOperateur, NbrPompeOpe, DureeSequence, NbrSequence and NbrPompe hold their values as
        /// text; any arithmetic on them needs parsing elsewhere, with its own handling of null,
        /// empty, non-numeric or culture-specific decimal text, because nothing in this class does
        /// it.
        /// </summary>
        private string _NbrOperateur;
        public string NbrOperateur
        {
            get;
            set;
        }

        private string _NbrPompeOpe;
        public string NbrPompeOpe
        {
            get;
            set;
        }

        private string _DureeSequence;
        public string DureeSequence
        {
            get;
            set;
        }

        private string _NbrSequence;
        public string NbrSequence
        {
            get;
            set;
        }

        private string _NbrPompe;
        public string NbrPompe
        {
            get;
            set;
        }

        /// <summary>
        /// ObjSA, ObjBS, ObjFrct and ObjOuvG close the unsuffixed run; they have no TEST versions,
        /// while their VALID and CONT versions keep the same stems.
        /// </summary>
        private string _ObjSA;
        public string ObjSA
        {
            get;
            set;
        }

        private string _ObjBS;
        public string ObjBS
        {
            get;
            set;
        }

        private string _ObjFrct;
        public string ObjFrct
        {
            get;
            set;
        }

        private string _ObjOuvG;
        public string ObjOuvG
        {
            get;
            set;
        }

        /// <summary>
        /// Start of the TEST set. Its stems, ObjSurfS through ThermoSensible, have no unsuffixed
        /// version in this class; the matching VALID and CONT properties keep the same stem, such
        /// as ObjSurfSVALID and ObjSurfSCONT.
        /// </summary>
        private string _ObjSurfSTEST;
        public string ObjSurfSTEST
        {
            get;
            set;
        }

        private string _ObjSurfS2TEST;
        public string ObjSurfS2TEST
        {
            get;
            set;
        }

        private string _ObjCasTEST;
        public string ObjCasTEST
        {
            get;
            set;
        }

        private string _Objn1TEST;
        public string Objn1TEST
        {
            get;
            set;
        }

        private string _Objn2TEST;
        public string Objn2TEST
        {
            get;
            set;
        }

        private string _Objn3TEST;
        public string Objn3TEST
        {
            get;
            set;
        }

        private string _ListPrvltTEST;
        public string ListPrvltTEST
        {
            get;
            set;
        }

        private string _ConcAttenduTEST;
        public string ConcAttenduTEST
        {
            get;
            set;
        }

        private string _ObjVisETEST;
        /// <summary>
        /// The public name is ObjViseTEST, matching ObjViseVALID and ObjViseCONT; code that finds
        /// properties by name, for example by joining a stem to a suffix, must use the property
        /// spellings exactly as declared.
        /// </summary>
        public string ObjViseTEST
        {
            get;
            set;
        }

        private string _TminTEST;
        public string TminTEST
        {
            get;
            set;
        }

        private string _TsatTEST;
        public string TsatTEST
        {
            get;
            set;
        }

        private string _TsataTEST;
        public string TsataTEST
        {
            get;
            set;
        }

        private string _TsatpTEST;
        public string TsatpTEST
        {
            get;
            set;
        }

        private string _NbrPrlvtSuccTEST;
        public string NbrPrlvtSuccTEST
        {
            get;
            set;
        }

        /// <summary>
        /// AcidoSolubleTEST and ThermoSensibleTEST are text like the rest; callers treating them as
        /// yes or no must agree on the exact strings, and an ordinary string equality test is
        /// case-sensitive, so differing case counts as a different value.
        /// </summary>
        private string _AcidoSolubleTEST;
        public string AcidoSolubleTEST
        {
            get;
            set;
        }

        private string _ThermoSensibleTEST;
        public string ThermoSensibleTEST
        {
            get;
            set;
        }

        /// <summary>
        /// Start of the VALID set: it repeats the unsuffixed stems from ObjectifLettre to ObjOuvG,
        /// then the TEST stems from ObjSurfS to ThermoSensible. No code here copies into or out of
        /// this set, so a value reaches it only through its own setter.
        /// </summary>
        private string _ObjectifLettreVALID;
        public string ObjectifLettreVALID
        {
            get;
            set;
        }

        private string _ObjectifCategorieVALID;
        public string ObjectifCategorieVALID
        {
            get;
            set;
        }

        private string _ObjectiflibelleVALID;
        public string ObjectiflibelleVALID
        {
            get;
            set;
        }

        private string _EmpouAttenduVALID;
        public string EmpouAttenduVALID
        {
            get;
            set;
        }

        private string _NbrOperateurVALID;
        public string NbrOperateurVALID
        {
            get;
            set;
        }

        private string _NbrPompeOpeVALID;
        public string NbrPompeOpeVALID
        {
            get;
            set;
        }

        private string _DureeSequenceVALID;
        public string DureeSequenceVALID
        {
            get;
            set;
        }

        private string _NbrSequenceVALID;
        public string NbrSequenceVALID
        {
            get;
            set;
        }

        private string _NbrPompeVALID;
        public string NbrPompeVALID
        {
            get;
            set;
        }

        private string _ObjSAVALID;
        public string ObjSAVALID
        {
            get;
            set;
        }

        private string _ObjBSVALID;
        public string ObjBSVALID
        {
            get;
            set;
        }

        private string _ObjFrctVALID;
        public string ObjFrctVALID
        {
            get;
            set;
        }

        private string _ObjOuvGVALID;
        public string ObjOuvGVALID
        {
            get;
            set;
        }

        private string _ObjSurfSVALID;
        public string ObjSurfSVALID
        {
            get;
            set;
        }

        private string _ObjSurfS2VALID;
        public string ObjSurfS2VALID
        {
            get;
            set;
        }

        private string _ObjCasVALID;
        public string ObjCasVALID
        {
            get;
            set;
        }

        private string _Objn1VALID;
        public string Objn1VALID
        {
            get;
            set;
        }

        private string _Objn2VALID;
        public string Objn2VALID
        {
            get;
            set;
        }

        private string _Objn3VALID;
        public string Objn3VALID
        {
            get;
            set;
        }

        private string _ListPrvltVALID;
        public string ListPrvltVALID
        {
            get;
            set;
        }

        private string _ConcAttenduVALID;
        public string ConcAttenduVALID
        {
            get;
            set;
        }

        private string _ObjViseVALID;
        public string ObjViseVALID
        {
            get;
            set;
        }

        private string _TminVALID;
        public string TminVALID
        {
            get;
            set;
        }

        private string _TsatVALID;
        public string TsatVALID
        {
            get;
            set;
        }

        private string _TsataVALID;
        public string TsataVALID
        {
            get;
            set;
        }

        private string _TsatpVALID;
        public string TsatpVALID
        {
            get;
            set;
        }

        private string _NbrPrlvtSuccVALID;
        public string NbrPrlvtSuccVALID
        {
            get;
            set;
        }

        private string _AcidoSolubleVALID;
        public string AcidoSolubleVALID
        {
            get;
            set;
        }

        private string _ThermoSensibleVALID;
        public string ThermoSensibleVALID
        {
            get;
            set;
        }









        /// <summary>
        /// Start of the CONT set, with the same stems in the same order as the VALID set; it is
        /// just as independent of the unsuffixed, TEST and VALID values, and none of the three sets
        /// is filled from another.
        /// </summary>
        private string _ObjectifLettreCONT;
        public string ObjectifLettreCONT
        {
            get;
            set;
        }

        private string _ObjectifCategorieCONT;
        public string ObjectifCategorieCONT
        {
            get;
            set;
        }

        private string _ObjectiflibelleCONT;
        public string ObjectiflibelleCONT
        {
            get;
            set;
        }

        private string _EmpouAttenduCONT;
        public string EmpouAttenduCONT
        {
            get;
            set;
        }

        private string _NbrOperateurCONT;
        public string NbrOperateurCONT
        {
            get;
            set;
        }

        private string _NbrPompeOpeCONT;
        public string NbrPompeOpeCONT
        {
            get;
            set;
        }

        private string _DureeSequenceCONT;
        public string DureeSequenceCONT
        {
            get;
            set;
        }

        private string _NbrSequenceCONT;
        public string NbrSequenceCONT
        {
            get;
            set;
        }

        private string _NbrPompeCONT;
        public string NbrPompeCONT
        {
            get;
            set;
        }

        private string _ObjSACONT;
        public string ObjSACONT
        {
            get;
            set;
        }

        private string _ObjBSCONT;
        public string ObjBSCONT
        {
            get;
            set;
        }

        private string _ObjFrctCONT;
        public string ObjFrctCONT
        {
            get;
            set;
        }

        private string _ObjOuvGCONT;
        public string ObjOuvGCONT
        {
            get;
            set;
        }

        private string _ObjSurfSCONT;
        public string ObjSurfSCONT
        {
            get;
            set;
        }

        private string _ObjSurfS2CONT;
        public string ObjSurfS2CONT
        {
            get;
            set;
        }

        private string _ObjCasCONT;
        public string ObjCasCONT
        {
            get;
            set;
        }

        private string _Objn1CONT;
        public string Objn1CONT
        {
            get;
            set;
        }

        private string _Objn2CONT;
        public string Objn2CONT
        {
            get;
            set;
        }

        private string _Objn3CONT;
        public string Objn3CONT
        {
            get;
            set;
        }

        private string _ListPrvltCONT;
        public string ListPrvltCONT
        {
            get;
            set;
        }

        private string _ConcAttenduCONT;
        public string ConcAttenduCONT
        {
            get;
            set;
        }

        private string _ObjViseCONT;
        public string ObjViseCONT
        {
            get;
            set;
        }

        private string _TminCONT;
        public string TminCONT
        {
            get;
            set;
        }

        private string _TsatCONT;
        public string TsatCONT
        {
            get;
            set;
        }

        private string _TsataCONT;
        public string TsataCONT
        {
            get;
            set;
        }

        private string _TsatpCONT;
        public string TsatpCONT
        {
            get;
            set;
        }

        private string _NbrPrlvtSuccCONT;
        public string NbrPrlvtSuccCONT
        {
            get;
            set;
        }

        private string _AcidoSolubleCONT;
        public string AcidoSolubleCONT
        {
            get;
            set;
        }

        private string _ThermoSensibleCONT;
        public string ThermoSensibleCONT
        {
            get;
            set;
        }



        /// <summary>
        /// OutilsManu through DatePV are unsuffixed; of these, the stems from TypeAttaque onward
        /// are repeated as VALID and CONT properties, while OutilsManu through PhaseOpe exist only
        /// once.
        /// </summary>
        private string _OutilsManu;
        public string OutilsManu
        {
            get;
            set;
        }

        private string _OutilsMeca;
        public string OutilsMeca
        {
            get;
            set;
        }

        private string _GenePoussiere;
        public string GenePoussiere
        {
            get;
            set;
        }

        private string _MatAPrelever;
        public string MatAPrelever
        {
            get;
            set;
        }

        private string _CadenceU;
        public string CadenceU
        {
            get;
            set;
        }

        private string _CadenceV;
        public string CadenceV
        {
            get;
            set;
        }

        private string _CoActivite;
        public string CoActivite
        {
            get;
            set;
        }

        private string _Tache;
        public string Tache
        {
            get;
            set;
        }

        private string _FamilleAmiante;
        public string FamilleAmiante
        {
            get;
            set;
        }

        /// <summary>
        /// The MPC_ and EPI_ entries are separate strings with no link between them;
        /// EPI_respiratoireFacteur can be set without EPI_respiratoire, and it is left as it was
        /// when EPI_respiratoire changes.
        /// </summary>
        private string _MPC_Aspiration;
        public string MPC_Aspiration
        {
            get;
            set;
        }

        private string _MPC_Isolement;
        public string MPC_Isolement
        {
            get;
            set;
        }

        private string _MPC_Renouvellement;
        public string MPC_Renouvellement
        {
            get;
            set;
        }

        private string _MPC_Depressurisation;
        public string MPC_Depressurisation
        {
            get;
            set;
        }

        private string _MPC_TravailHumide;
        public string MPC_TravailHumide
        {
            get;
            set;
        }

        private string _MPC_Decontamination;
        public string MPC_Decontamination
        {
            get;
            set;
        }

        private string _EPI_vestimentaire;
        public string EPI_vestimentaire
        {
            get;
            set;
        }

        private string _EPI_respiratoire;
        public string EPI_respiratoire
        {
            get;
            set;
        }

        private string _EPI_respiratoireFacteur;
        public string EPI_respiratoireFacteur
        {
            get;
            set;
        }

        /// <summary>
        /// Commentaire is distinct from CommentaireLabo and from the VALID and CONT versions of
        /// CommentaireLabo; writing one leaves the others as they were.
        /// </summary>
        private string _Commentaire;
        public string Commentaire
        {
            get;
            set;
        }

        private string _Processus;
        public string Processus
        {
            get;
            set;
        }

        private string _PhaseOpe;
        public string PhaseOpe
        {
            get;
            set;
        }

        private string _TypeAttaque;
        public string TypeAttaque
        {
            get;
            set;
        }

        private string _FractionFiltre;
        public string FractionFiltre
        {
            get;
            set;
        }

        private string _GrilleAnalysee;
        public string GrilleAnalysee
        {
            get;
            set;
        }

        private string _OuvertureGrille;
        public string OuvertureGrille
        {
            get;
            set;
        }

        private string _SurfaceEffective;
        public string SurfaceEffective
        {
            get;
            set;
        }

        private string _SurfaceMoyenne;
        public string SurfaceMoyenne
        {
            get;
            set;
        }

        private string _NbreFibreCompte;
        public string NbreFibreCompte
        {
            get;
            set;
        }

        private string _TypeAmiante;
        public string TypeAmiante
        {
            get;
            set;
        }

        private string _TechAnalyse;
        public string TechAnalyse
        {
            get;
            set;
        }

        private string _NomLabo;
        public string NomLabo
        {
            get;
            set;
        }
        private string _CofracLabo;
        public string CofracLabo
        {
            get;
            set;
        }

        /// <summary>
        /// Concentration, Concentration95moin and Concentration95plus are three unrelated strings
        /// here: nothing checks them against one another or recomputes one from the others, and the
        /// same holds for the ConcentrationLabo trio and for the VALID and CONT copies.
        /// </summary>
        private string _Concentration;
        public string Concentration
        {
            get;
            set;
        }

        private string _Concentration95moin;
        public string Concentration95moin
        {
            get;
            set;
        }

        private string _Concentration95plus;
        public string Concentration95plus
        {
            get;
            set;
        }

        private string _ImpressionBornes;
        public string ImpressionBornes
        {
            get;
            set;
        }

        private string _Sensibilite;
        public string Sensibilite
        {
            get;
            set;
        }

        private string _ConcentrationLabo;
        public string ConcentrationLabo
        {
            get;
            set;
        }

        private string _ConcentrationLabo95moin;
        public string ConcentrationLabo95moin
        {
            get;
            set;
        }

        private string _ConcentrationLabo95plus;
        public string ConcentrationLabo95plus
        {
            get;
            set;
        }

        private string _SALabo;
        public string SALabo
        {
            get;
            set;
        }

        private string _obscurcissement;
        public string obscurcissement
        {
            get;
            set;
        }

        private string _ConformeResultat_Photo;
        public string ConformeResultat_Photo
        {
            get;
            set;
        }

        private string _Seuil;
        public string Seuil
        {
            get;
            set;
        }

        /// <summary>
        /// Stored, not computed: the class derives no value, so this holds whatever was last
        /// assigned and does not follow later changes to the concentration, volume or Seuil
        /// properties.
        /// </summary>
        private string _ConcentrationCalcule;
        public string ConcentrationCalcule
        {
            get;
            set;
        }

        private string _CommentaireLabo;
        public string CommentaireLabo
        {
            get;
            set;
        }

        private string _VolumeTotal;
        public string VolumeTotal
        {
            get;
            set;
        }
        /// <summary>
        /// ConformiteLabo, ConformiteLaboObj, ConformeResultat_Photo and ConformeResultat_Detail
        /// are separate text values; none is derived from the concentrations or from Seuil, so a
        /// caller that changes a result must reset these itself.
        /// </summary>
        private string _ConformiteLabo;
        public string ConformiteLabo
        {
            get;
            set;
        }
        private string _ConformiteLaboObj;
        public string ConformiteLaboObj
        {
            get;
            set;
        }

        private string _ConformeResultat_Detail;
        public string ConformeResultat_Detail
        {
            get;
            set;
        }

        /// <summary>
        /// cofrac, in lower case, is a property separate from CofracLabo; both exist in unsuffixed,
        /// VALID and CONT form, and writing one leaves the other unchanged.
        /// </summary>
        private string _cofrac;
        public string cofrac
        {
            get;
            set;
        }

        private string _ResultatLabo;
        public string ResultatLabo
        {
            get;
            set;
        }

        private string _NumPV;
        public string NumPV
        {
            get;
            set;
        }

        /// <summary>
        /// DatePV is a string with no parsing or format rule here; comparing or sorting such values
        /// as text gives date order only when the writer uses a format that puts the largest unit
        /// first, which nothing in this class enforces.
        /// </summary>
        private string _DatePV;
        public string DatePV
        {
            get;
            set;
        }






        /// <summary>
        /// Start of the VALID copies of the stems TypeAttaque through DatePV; like the other
        /// suffixed sets they are filled only through their own setters.
        /// </summary>
        private string _TypeAttaqueVALID;
        public string TypeAttaqueVALID
        {
            get;
            set;
        }

        private string _FractionFiltreVALID;
        public string FractionFiltreVALID
        {
            get;
            set;
        }

        private string _GrilleAnalyseeVALID;
        public string GrilleAnalyseeVALID
        {
            get;
            set;
        }

        private string _OuvertureGrilleVALID;
        public string OuvertureGrilleVALID
        {
            get;
            set;
        }

        private string _SurfaceEffectiveVALID;
        public string SurfaceEffectiveVALID
        {
            get;
            set;
        }

        private string _SurfaceMoyenneVALID;
        public string SurfaceMoyenneVALID
        {
            get;
            set;
        }

        private string _NbreFibreCompteVALID;
        public string NbreFibreCompteVALID
        {
            get;
            set;
        }

        private string _TypeAmianteVALID;
        public string TypeAmianteVALID
        {
            get;
            set;
        }

        private string _TechAnalyseVALID;
        public string TechAnalyseVALID
        {
            get;
            set;
        }

        private string _NomLaboVALID;
        public string NomLaboVALID
        {
            get;
            set;
        }
        private string _CofracLaboVALID;
        public string CofracLaboVALID
        {
            get;
            set;
        }

        private string _ConcentrationVALID;
        public string ConcentrationVALID
        {
            get;
            set;
        }

        private string _Concentration95moinVALID;
        public string Concentration95moinVALID
        {
            get;
            set;
        }

        private string _Concentration95plusVALID;
        public string Concentration95plusVALID
        {
            get;
            set;
        }

        private string _ImpressionBornesVALID;
        public string ImpressionBornesVALID
        {
            get;
            set;
        }

        private string _SensibiliteVALID;
        public string SensibiliteVALID
        {
            get;
            set;
        }

        private string _ConcentrationLaboVALID;
        public string ConcentrationLaboVALID
        {
            get;
            set;
        }

        private string _ConcentrationLabo95moinVALID;
        public string ConcentrationLabo95moinVALID
        {
            get;
            set;
        }

        private string _ConcentrationLabo95plusVALID;
        public string ConcentrationLabo95plusVALID
        {
            get;
            set;
        }

        private string _SALaboVALID;
        public string SALaboVALID
        {
            get;
            set;
        }

        private string _obscurcissementVALID;
        public string obscurcissementVALID
        {
            get;
            set;
        }

        private string _ConformeResultat_PhotoVALID;
        public string ConformeResultat_PhotoVALID
        {
            get;
            set;
        }

        private string _SeuilVALID;
        public string SeuilVALID
        {
            get;
            set;
        }

        private string _ConcentrationCalculeVALID;
        public string ConcentrationCalculeVALID
        {
            get;
            set;
        }

        private string _CommentaireLaboVALID;
        public string CommentaireLaboVALID
        {
            get;
            set;
        }

        private string _VolumeTotalVALID;
        public string VolumeTotalVALID
        {
            get;
            set;
        }
        private string _ConformiteLaboVALID;
        /// <summary>
        /// Declared as ConformiteLaboValid, with "Valid" rather than the upper-case suffix used by
        /// most neighbours, as is ConformiteLaboObjValid; case-sensitive name lookups that join a
        /// stem to "VALID" will not match these two.
        /// </summary>
        public string ConformiteLaboValid
        {
            get;
            set;
        }
        private string _ConformiteLaboObjValid;
        public string ConformiteLaboObjValid
        {
            get;
            set;
        }

        private string _ConformeResultat_DetailValid;
        public string ConformeResultat_DetailVALID
        {
            get;
            set;
        }

        private string _cofracVALID;
        public string cofracVALID
        {
            get;
            set;
        }

        private string _ResultatLaboVALID;
        public string ResultatLaboVALID
        {
            get;
            set;
        }

        private string _NumPVVALID;
        public string NumPVVALID
        {
            get;
            set;
        }

        private string _DatePVVALID;
        public string DatePVVALID
        {
            get;
            set;
        }



        /// <summary>
        /// Start of the CONT copies of the same stems. NomLaboCONT is declared before
        /// TechAnalyseCONT, the reverse of the unsuffixed and VALID sets, which matters only to
        /// code that relies on declaration order.
        /// </summary>
        private string _TypeAttaqueCONT;
        public string TypeAttaqueCONT
        {
            get;
            set;
        }

        private string _FractionFiltreCONT;
        public string FractionFiltreCONT
        {
            get;
            set;
        }

        private string _GrilleAnalyseeCONT;
        public string GrilleAnalyseeCONT
        {
            get;
            set;
        }

        private string _OuvertureGrilleCONT;
        public string OuvertureGrilleCONT
        {
            get;
            set;
        }

        private string _SurfaceEffectiveCONT;
        public string SurfaceEffectiveCONT
        {
            get;
            set;
        }

        private string _SurfaceMoyenneCONT;
        public string SurfaceMoyenneCONT
        {
            get;
            set;
        }

        private string _NbreFibreCompteCONT;
        public string NbreFibreCompteCONT
        {
            get;
            set;
        }

        private string _TypeAmianteCONT;
        public string TypeAmianteCONT
        {
            get;
            set;
        }

        private string _NomLaboCONT;
        public string NomLaboCONT
        {
            get;
            set;
        }
        private string _TechAnalyseCONT;
        public string TechAnalyseCONT
        {
            get;
            set;
        }

        private string _CofracLaboCONT;
        public string CofracLaboCONT
        {
            get;
            set;
        }

        private string _ConcentrationCONT;
        public string ConcentrationCONT
        {
            get;
            set;
        }

        private string _Concentration95moinCONT;
        public string Concentration95moinCONT
        {
            get;
            set;
        }

        private string _Concentration95plusCONT;
        public string Concentration95plusCONT
        {
            get;
            set;
        }

        private string _ImpressionBornesCONT;
        public string ImpressionBornesCONT
        {
            get;
            set;
        }

        private string _SensibiliteCONT;
        public string SensibiliteCONT
        {
            get;
            set;
        }

        private string _ConcentrationLaboCONT;
        public string ConcentrationLaboCONT
        {
            get;
            set;
        }

        private string _ConcentrationLabo95moinCONT;
        public string ConcentrationLabo95moinCONT
        {
            get;
            set;
        }

        private string _ConcentrationLabo95plusCONT;
        public string ConcentrationLabo95plusCONT
        {
            get;
            set;
        }

        private string _SALaboCONT;
        public string SALaboCONT
        {
            get;
            set;
        }

        private string _obscurcissementCONT;
        public string obscurcissementCONT
        {
            get;
            set;
        }

        private string _ConformeResultat_PhotoCONT;
        public string ConformeResultat_PhotoCONT
        {
            get;
            set;
        }

        private string _SeuilCONT;
        public string SeuilCONT
        {
            get;
            set;
        }

        private string _ConcentrationCalculeCONT;
        public string ConcentrationCalculeCONT
        {
            get;
            set;
        }

        private string _CommentaireLaboCONT;
        public string CommentaireLaboCONT
        {
            get;
            set;
        }

        private string _VolumeTotalCONT;
        public string VolumeTotalCONT
        {
            get;
            set;
        }
        private string _ConformiteLaboCONT;
        public string ConformiteLaboCONT
        {
            get;
            set;
        }
        private string _ConformiteLaboobjCONT;
        /// <summary>
        /// Spelled ConformiteLaboobjCONT, with lower-case "obj", unlike ConformiteLaboObj and
        /// ConformiteLaboObjValid; case-sensitive name lookups must use this exact form.
        /// </summary>
        public string ConformiteLaboobjCONT
        {
            get;
            set;
        }

        private string _ConformeResultat_DetailCONT;
        public string ConformeResultat_DetailCONT
        {
            get;
            set;
        }

        private string _cofracCONT;
        public string cofracCONT
        {
            get;
            set;
        }

        private string _ResultatLaboCONT;
        public string ResultatLaboCONT
        {
            get;
            set;
        }

        private string _NumPVCONT;
        public string NumPVCONT
        {
            get;
            set;
        }

        private string _DatePVCONT;
        public string DatePVCONT
        {
            get;
            set;
        }

        #endregion


        #region > Variables à supprimer

        /// <summary>
        /// TypeZEH takes any string; nothing checks it against the codes listed in its summary, so
        /// an unlisted or lower-case code is stored as given.
        /// </summary>
        private string _TypeZEH;
        /// <summary>
        /// Permet de définir le type de la zone (R, CH, CI, L, C, SDB, WC, E, T)
        /// </summary>
        public string TypeZEH
        {
            get;
            set;
        }





        #endregion

        #endregion

        #region Contructeurs

        /// <summary>
        /// Leaves every property null. A record made this way sorts ahead of all records with a
        /// non-null id_classement_champs in Trier_Zone, and readers must expect null, not empty
        /// text, for anything not yet set.
        /// </summary>
        public C_Z_Amiante_EmpoussIndiv_ZEH() { }

        public C_Z_Amiante_EmpoussIndiv_ZEH(C_Z_Amiante_EmpoussIndiv_ZEH element) { }

        #endregion

       
        
    }

}
