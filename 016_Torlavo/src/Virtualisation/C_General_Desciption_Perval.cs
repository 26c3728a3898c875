/*
 * Holds the text values of one property description as a plain in-memory record, split into groups
 * of fields whose names start with M, A, I, G, L, V, AG and T, plus one General_Perval value that
 * belongs to no prefix group. Every value is a string kept in a private field and exposed through
 * a public property. The getter returns the field and the setter overwrites it, with no check,
 * conversion or side effect. A new instance starts with every field null, so callers read back
 * exactly what they stored and null for anything never set. No member calls another, so no order
 * of calls is needed.
 */
using MySql.Data.MySqlClient;
using System.Data.Common;
using System.Data.SQLite;
using System.Runtime.Remoting;
using Torlavo.Virtualisation;
using System.Runtime.InteropServices.ComTypes;
using System.Security.Policy;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// The class carries state only. The implicit parameterless constructor leaves every field
    /// null, and there are no static members, so each instance holds its own independent set of
    /// values. Nothing here locks or synchronises, so threads writing one instance at the same time
    /// must coordinate outside it.
    /// </summary>
    public class C_General_Desciption_Perval
    {
        #region Declaration

        /// <summary>
        /// General_Perval is not tied to any prefix group. No code links it to another field, so
        /// setting it changes nothing else and setting any group leaves it untouched.
        /// </summary>
        private string _General_Perval;
        /// <summary>
        /// Each group starts with its own six address parts: Ville, CP, complementAdresse, adresse,
        /// complement and numero. Because they are separate fields per group, setting
        /// M_Adresse_Ville to "X" leaves A_Adresse_Ville, I_Adresse_Ville and the rest at their
        /// previous values, which is null on a fresh instance.
        /// </summary>
        private string _M_Adresse_Ville;
        /// <summary>
        /// This is kept as a string rather than a number, so a value such as "01000" keeps its
        /// leading zero through a set and a get. No length or digit check is made, and any text is
        /// accepted.
        /// </summary>
        private string _M_Adresse_CP;
        private string _M_Adresse_complementAdresse;
        private string _M_Adresse_adresse;
        private string _M_Adresse_complement;
        /// <summary>
        /// The number part of the address is also plain text, so values like "12 bis" or "" are
        /// stored and returned exactly as given.
        /// </summary>
        private string _M_Adresse_numero;
        /// <summary>
        /// Fields ending in cases or Cases hold a single string, and this class imposes no format
        /// on it. Any encoding of several choices into one value must be built and parsed by the
        /// callers, because nothing here splits or joins it.
        /// </summary>
        private string _M_type_cases;
        private string _M_CoproH;
        /// <summary>
        /// Surface values are strings, so "12,5" and "12.5" are both stored verbatim. Any numeric
        /// parsing, and the culture it uses, happens outside this class.
        /// </summary>
        private string _M_Surf_Hab;
        private string _M_Surf_carrez;
        private string _M_MetragePro;
        private string _M_SurfaceTerrain;
        /// <summary>
        /// Counts are strings too. A value such as "3" is not validated, so blanks, negatives or
        /// non-numeric text are accepted and handed back unchanged to whoever reads them.
        /// </summary>
        private string _M_Nbre_piece;
        private string _M_Nbre_WC;
        private string _M_Nbre_Parking;
        private string _M_Nbre_Niveau;
        private string _M_Nbre_SDB;
        private string _M_Nbre_Batiment;
        private string _M_Dependance;
        private string _M_composition_cases;
        private string _M_Orientation;
        private string _M_Usage_Cases;
        private string _M_Occupation;
        /// <summary>
        /// The choice field and its companion autre_text field are independent. Setting one never
        /// clears or fills the other, so any rule that the text applies only to a given choice is
        /// for the callers to keep.
        /// </summary>
        private string _M_EnergieP_Cases;
        private string _M_EnergieP_autre_text;
        private string _M_EnergieR_Cases;
        private string _M_EnergieR_Autre_text;
        /// <summary>
        /// GES and DPE are two unrelated strings here. Nothing checks that both are set together or
        /// that either holds a particular form.
        /// </summary>
        private string _M_Perfo_GES;
        private string _M_Perfo_DPE;
        private string _M_Construction_Cases;
        private string _M_Materiaux_Cases;
        private string _M_Vitrage_Cases;
        private string _M_VenteEtatFuture;
        /// <summary>
        /// Two fields hold the year, one as text and one as a cases value. If both are set, nothing
        /// here picks one, so readers must apply their own precedence when they disagree.
        /// </summary>
        private string _M_annee_text;
        private string _M_annee_cases;
        private string _M_achevement;
        private string _M_Label;
        private string _M_label_Cases;
        private string _M_label_autre_text;
        /// <summary>
        /// Each mutation item is its own string rather than one shared choice field, so any number
        /// of them can be set at once. If they must exclude each other, callers have to enforce it.
        /// </summary>
        private string _M_Mutation_Achevement;
        private string _M_Mutation_ResidenceP;
        private string _M_Mutation_ResidenceS;
        private string _M_Mutation_Location;
        private string _M_Mutation_Viager;
        private string _M_Urbanisme_Cases;
        private string _M_Urbanisme_Autre_text;
        /// <summary>
        /// Free text with no length limit set by this class; line breaks and other characters are
        /// stored as given.
        /// </summary>
        private string _M_Observation;



        /// <summary>
        /// The A group repeats many M-group names but keeps them in separate fields. For example,
        /// setting M_Nbre_piece to "4" leaves A_Nbre_piece null, so a reader must take values from
        /// the group that matches the record being handled.
        /// </summary>
        private string _A_Adresse_Ville;
        private string _A_Adresse_CP;
        private string _A_Adresse_complementAdresse;
        private string _A_Adresse_adresse;
        private string _A_Adresse_complement;
        private string _A_Adresse_numero;
        private string _A_type_cases;
        /// <summary>
        /// A_Surf_Etage has no counterpart in the M group, which keeps M_Surf_Hab, M_MetragePro and
        /// M_SurfaceTerrain instead. Code that copies one group into the other cannot map every
        /// field one to one.
        /// </summary>
        private string _A_Surf_Etage;
        private string _A_Surf_carrez;
        private string _A_Nbre_piece;
        private string _A_Nbre_WC;
        private string _A_Nbre_SDB;
        /// <summary>
        /// These two fields are declared Cave then ChambreS, while their properties appear ChambreS
        /// then Cave. Declaration order has no effect on how values are stored or read.
        /// </summary>
        private string _A_Nbre_Cave;
        private string _A_Nbre_ChambreS;
        private string _A_Nbre_Parking;
        private string _A_composition_cases;
        private string _A_Orientation;
        private string _A_Usage_Cases;
        private string _A_Occupation;
        /// <summary>
        /// Among the groups, only A has a ChauffageCo field. Copying from another group leaves it
        /// null unless it is set explicitly.
        /// </summary>
        private string _A_ChauffageCo;
        private string _A_EnergieP_Cases;
        private string _A_EnergieP_autre_text;
        private string _A_EnergieR_Cases;
        private string _A_EnergieR_Autre_text;
        private string _A_Perfo_GES;
        private string _A_Perfo_DPE;
        private string _A_Construction_Cases;
        private string _A_Materiaux_Cases;
        private string _A_Vitrage_Cases;
        private string _A_VenteEtatFuture;
        private string _A_annee_text;
        private string _A_annee_cases;
        private string _A_achevement;
        private string _A_Label;
        private string _A_label_Cases;
        private string _A_label_autre_text;
        private string _A_Mutation_Achevement;
        /// <summary>
        /// The A mutation items include PremiereVente, which the M mutation items do not. Loops
        /// over a shared list of mutation names would have to allow for that extra entry.
        /// </summary>
        private string _A_Mutation_PremiereVente;
        private string _A_Mutation_ResidenceP;
        private string _A_Mutation_ResidenceS;
        private string _A_Mutation_Location;
        private string _A_Mutation_Viager;
        private string _A_Observation;


        private string _I_Adresse_Ville;
        private string _I_Adresse_CP;
        private string _I_Adresse_complementAdresse;
        private string _I_Adresse_adresse;
        private string _I_Adresse_complement;
        private string _I_Adresse_numero;
        private string _I_Nbre_bat;
        /// <summary>
        /// The four level fields, E1, E2, SS1 and SS2, are independent. No ordering or total
        /// between them is checked, so any combination, including all null, is accepted.
        /// </summary>
        private string _I_Nbre_NivE1;
        private string _I_Nbre_NivE2;
        private string _I_Nbre_NivSS1;
        private string _I_Nbre_NivSS2;
        /// <summary>
        /// Dwelling and activity-premises counts are two separate strings, and no sum or relation
        /// to the building count is computed here.
        /// </summary>
        private string _I_Nbre_logement;
        private string _I_Nbre_locauxActivite;
        private string _I_composition_cases;
        private string _I_composition_Stationnement;
        private string _I_Surface_Locaux;
        private string _I_Surface_BatieSol;
        private string _I_Surface_Terrain;
        /// <summary>
        /// The usage choice and its Autre text are independent strings. Filling Autre does not
        /// change I_Usage_Case, and clearing I_Usage_Case leaves Autre in place.
        /// </summary>
        private string _I_Usage_Case;
        private string _I_Usage_Autre;
        private string _I_VenteEtatFuture;
        private string _I_annee_construction;
        private string _I_annee_cases;
        private string _I_achevement;
        private string _I_PremiereVente;
        /// <summary>
        /// Libre and Viager are separate fields, so both can hold values at once. This class does
        /// not treat them as alternatives.
        /// </summary>
        private string _I_Libre;
        private string _I_Viager;
        private string _I_Observation;


        /// <summary>
        /// The G group pairs a type choice and a place count with the Situation fields. The class
        /// enforces no link between them.
        /// </summary>
        private string _G_Adresse_Ville;
        private string _G_Adresse_CP;
        private string _G_Adresse_complementAdresse;
        private string _G_Adresse_adresse;
        private string _G_Adresse_complement;
        private string _G_Adresse_numero;
        private string _G_Type_cases;
        private string _G_Nbre_Places;
        private string _G_Libre;
        private string _G_Viager;
        /// <summary>
        /// Setting G_Copro neither requires nor clears the NumLot, SurfaceLot, NiveauLot and
        /// SurfaceAssiette fields. Those keep whatever was last written to them.
        /// </summary>
        private string _G_Copro;
        private string _G_Situation_NumLot;
        private string _G_Situation_SurfaceLot;
        private string _G_Situation_NiveauLot;
        private string _G_Situation_SurfaceAssiette;
        private string _G_VenteEtatFuture;
        /// <summary>
        /// As in the other groups, the construction-year text and the year cases value are stored
        /// side by side, and neither is derived from the other.
        /// </summary>
        private string _G_annee_construction;
        private string _G_annee_cases;
        private string _G_achevement;
        private string _G_PremiereVente;
        private string _G_Observation;



        /// <summary>
        /// The L group has no type choice field. It holds floor, annexes, parking, usage,
        /// occupation, copro and metrage details, each as its own string.
        /// </summary>
        private string _L_Adresse_Ville;
        private string _L_Adresse_CP;
        private string _L_Adresse_complementAdresse;
        private string _L_Adresse_adresse;
        private string _L_Adresse_complement;
        private string _L_Adresse_numero;
        private string _L_EtageLocal;
        /// <summary>
        /// The name is spelled Acsensseur in both the field and its property. Callers must use that
        /// exact spelling, and any name-based lookup for a differently spelled member would find
        /// nothing.
        /// </summary>
        private string _L_Acsensseur;
        private string _L_Annexes;
        private string _L_Composition_case;
        private string _L_SurfaceAnnexe;
        /// <summary>
        /// The parking choice and its detail text are stored separately, so a detail can remain
        /// after the choice is cleared unless a caller clears both.
        /// </summary>
        private string _L_Stationnement;
        private string _L_Stationnement_detail;
        private string _L_Usage;
        private string _L_Usage_Autre;
        private string _L_Occup_libre;
        private string _L_viager;
        /// <summary>
        /// The copro fields and the metrage fields sit side by side without any rule that only one
        /// set is filled. Both sets can hold values on the same instance.
        /// </summary>
        private string _L_Situation_copro;
        private string _L_Situation_copro_numlot;
        private string _L_Situation_copro_Carrez;
        private string _L_Situation_metrage;
        private string _L_Situation_metrage_SurfAssiette;
        private string _L_Situation_metrage_Surfbatiment;
        private string _L_achevement;
        /// <summary>
        /// L keeps annee_construction and annee as two distinct fields, where other groups use
        /// annee_text or annee_construction with annee_cases. A caller mapping groups by suffix
        /// must treat L's names separately.
        /// </summary>
        private string _L_annee_construction;
        private string _L_annee;
        /// <summary>
        /// L_moinscinqans is a plain string like the rest, with no check against the year fields.
        /// Its value never changes when the year changes.
        /// </summary>
        private string _L_moinscinqans;
        private string _L_PremiereVente;
        /// <summary>
        /// The L group declares DPE before GES, the reverse of the M and A order. Order matters to
        /// nothing here.
        /// </summary>
        private string _L_Perfo_DPE;
        private string _L_Perfo_GES;
        private string _L_Observation;


        /// <summary>
        /// The V group shares its first block, from the address through Batiment_Surface, with the
        /// AG group name for name after the prefix. The values still live in separate fields, so
        /// setting V_UsageHab does not touch AG_UsageHab.
        /// </summary>
        private string _V_Adresse_Ville;
        private string _V_Adresse_CP;
        private string _V_Adresse_complementAdresse;
        private string _V_Adresse_adresse;
        private string _V_Adresse_complement;
        private string _V_Adresse_numero;
        /// <summary>
        /// The name is V_Type_case, singular and with a capital T. M and A use type_cases and G
        /// uses Type_cases, so a name built as a prefix plus one shared suffix matches only some
        /// groups.
        /// </summary>
        private string _V_Type_case;
        private string _V_Occup_libre;
        private string _V_viager;
        private string _V_UsageHab;
        private string _V_UsageExploit;
        private string _V_Batiment_Specialite;
        private string _V_Batiment_Surface;
        /// <summary>
        /// Each Autre flag has its own surface field beside it. The surface can be set with the
        /// flag left null and the reverse, because the class keeps no dependency between them.
        /// </summary>
        private string _V_Autre_TerreAgricole;
        private string _V_Autre_TerreAgricole_Surface;
        private string _V_Autre_ParcelleBoisee;
        private string _V_Autre_ParcelleBoisee_Surface;
        /// <summary>
        /// The vine fields are a flat list of independent strings. PrcRouge and PrcBlanc are stored
        /// separately, and no relation between them is checked or computed.
        /// </summary>
        private string _V_Vignes;
        private string _V_Vignes_Cepage;
        private string _V_Vignes_Age;
        private string _V_Vignes_Arrachage;
        private string _V_Vignes_Vinification;
        private string _V_Vignes_SurfacePlante;
        private string _V_Vignes_Origine;
        private string _V_Vignes_PrcRouge;
        private string _V_Vignes_PrcBlanc;
        private string _V_Vignes_Appelation;
        /// <summary>
        /// Marque and NomMarque are two separate strings, so a name can be present while the Marque
        /// field is null or holds any other text.
        /// </summary>
        private string _V_Vignes_Marque;
        private string _V_Vignes_NomMarque;
        /// <summary>
        /// TerreV with its Appelation and Surface is a second block alongside the vine block, kept
        /// in its own fields. Values here never mirror the Vignes fields.
        /// </summary>
        private string _V_TerreV;
        private string _V_TerreV_Appelation;
        private string _V_TerreV_Surface;
        private string _V_Observation;


        // 1- Désignation des biens 
        private string _AG_Adresse_Ville;
        /// <summary>
        /// Like the other groups, AG keeps its own address parts, starting with AG_Adresse_Ville
        /// just above. After Batiment_Surface, AG diverges from V with the Agricole, Nature, Droits
        /// and Bois blocks.
        /// </summary>
        private string _AG_Adresse_CP;
        private string _AG_Adresse_complementAdresse;
        private string _AG_Adresse_adresse;
        private string _AG_Adresse_complement;
        private string _AG_Adresse_numero;
        private string _AG_Type_case;
        private string _AG_Occup_libre;
        private string _AG_viager;
        private string _AG_UsageHab;
        private string _AG_UsageExploit;
        private string _AG_Batiment_Specialite;
        private string _AG_Batiment_Surface;
        private string _AG_Agricole;
        /// <summary>
        /// Nature, its Autre text and its specialisation are three independent strings. Selecting a
        /// Nature value does not require or clear the other two.
        /// </summary>
        private string _AG_Nature;
        private string _AG_Nature_autre;
        private string _AG_Nature_specialisation;
        /// <summary>
        /// The Droits choice, its Autre text and its surface are set separately. A surface can be
        /// stored without any choice, and vice versa.
        /// </summary>
        private string _AG_Droits;
        private string _AG_Droits_autre;
        private string _AG_Droits_surface;
        /// <summary>
        /// AG has both Bois_boisee and Bois, plus an Autre text and a surface. All four are
        /// unrelated strings as far as this class is concerned.
        /// </summary>
        private string _AG_Bois_boisee;
        private string _AG_Bois;
        private string _AG_Bois_autre;
        private string _AG_Bois_Surface;
        private string _AG_Observation;


        /// <summary>
        /// The T group carries its own address block, followed by land measurements, building
        /// flags, usage, occupation and urbanism fields, each as an independent string.
        /// </summary>
        private string _T_Adresse_Ville;
        private string _T_Adresse_CP;
        private string _T_Adresse_complementAdresse;
        private string _T_Adresse_adresse;
        private string _T_Adresse_complement;
        private string _T_Adresse_numero;
        /// <summary>
        /// Superficie and Surface are two distinct fields. Nothing copies one into the other or
        /// checks that they agree, so readers must choose which one they use.
        /// </summary>
        private string _T_Superficie;
        private string _T_Surface;
        private string _T_Largeur;
        /// <summary>
        /// The coefficient is kept as text, so any decimal separator or format survives a round
        /// trip unchanged and no arithmetic is done on it here.
        /// </summary>
        private string _T_Coefficient;
        private string _T_Bat_Demolir;
        private string _T_Bat_Copro;
        private string _T_Viabiliser;
        /// <summary>
        /// The lot number is a string, so values such as "A12" or "007" are stored as given.
        /// Nothing ties it to T_Bat_Copro.
        /// </summary>
        private string _T_NumLot;
        private string _T_Usage_Case;
        private string _T_Libre;
        private string _T_Viager;
        private string _T_Urbanisme_Cases;
        private string _T_Urbanisme_Autre;
        private string _T_Observation;


        #endregion
        #region Getter et setter

        // les Getter et Setter pour (M) Maison individuelle
        public string General_Perval
        {
            // Every property from here on is a pass-through: the getter returns the backing field
            // and the setter stores value as is. A read always sees the last write to that
            // property, including null or an empty string.
            get { return _General_Perval; }
            set { _General_Perval = value; }
        }
        /// <summary>
        /// None of these setters raises a change notification. UI bindings or other observers do
        /// not learn of a new value unless the caller signals it separately.
        /// </summary>
        public string M_Adresse_Ville
        {
            get { return _M_Adresse_Ville; }
            set { _M_Adresse_Ville = value; }
        }
        public string M_Adresse_CP
        {
            get { return _M_Adresse_CP; }
            set { _M_Adresse_CP = value; }
        }
        public string M_Adresse_complementAdresse
        {
            get { return _M_Adresse_complementAdresse; }
            set { _M_Adresse_complementAdresse = value; }
        }
        public string M_Adresse_adresse
        {
            get { return _M_Adresse_adresse; }
            set { _M_Adresse_adresse = value; }
        }
        public string M_Adresse_complement
        {
            get { return _M_Adresse_complement; }
            set { _M_Adresse_complement = value; }
        }
        public string M_Adresse_numero
        {
            get { return _M_Adresse_numero; }
            set { _M_Adresse_numero = value; }
        }
        public string M_type_cases
        {
            get { return _M_type_cases; }
            set { _M_type_cases = value; }
        }
        public string M_CoproH
        {
            get { return _M_CoproH; }
            set { _M_CoproH = value; }
        }
        public string M_Surf_Hab
        {
            get { return _M_Surf_Hab; }
            set { _M_Surf_Hab = value; }
        }
        public string M_Surf_carrez
        {
            get { return _M_Surf_carrez; }
            set { _M_Surf_carrez = value; }
        }
        public string M_MetragePro
        {
            get { return _M_MetragePro; }
            set { _M_MetragePro = value; }
        }

        public string M_SurfaceTerrain
        {
            get { return _M_SurfaceTerrain; }
            set { _M_SurfaceTerrain = value; }

        }
        /// <summary>
        /// The count properties accept any string. "abc" or "-1" are stored and returned as is, so
        /// the code that reads them must handle text that does not parse as a number.
        /// </summary>
        public string M_Nbre_piece
        {
            get { return _M_Nbre_piece; }
            set { _M_Nbre_piece = value; }
        }
        public string M_Nbre_WC
        {
            get { return _M_Nbre_WC; }
            set { _M_Nbre_WC = value; }
        }
        public string M_Nbre_Parking
        {
            get { return _M_Nbre_Parking; }
            set { _M_Nbre_Parking = value; }
        }
        public string M_Nbre_Niveau
        {
            get { return _M_Nbre_Niveau; }
            set { _M_Nbre_Niveau = value; }
        }
        public string M_Nbre_SDB
        {
            get { return _M_Nbre_SDB; }
            set { _M_Nbre_SDB = value; }
        }
        public string M_Nbre_Batiment
        {
            get { return _M_Nbre_Batiment; }
            set { _M_Nbre_Batiment = value; }
        }
        public string M_Dependance
        {
            get { return _M_Dependance; }
            set { _M_Dependance = value; }
        }
        public string M_composition_cases
        {
            get { return _M_composition_cases; }
            set { _M_composition_cases = value; }
        }
        public string M_Orientation
        {
            get { return _M_Orientation; }
            set { _M_Orientation = value; }
        }
        public string M_Usage_Cases
        {
            get { return _M_Usage_Cases; }
            set { _M_Usage_Cases = value; }
        }
        public string M_Occupation
        {
            get { return _M_Occupation; }
            set { _M_Occupation = value; }
        }
        public string M_EnergieP_Cases
        {
            get { return _M_EnergieP_Cases; }
            set { _M_EnergieP_Cases = value; }
        }
        public string M_EnergieP_autre_text
        {
            get { return _M_EnergieP_autre_text; }
            set { _M_EnergieP_autre_text = value; }
        }
        public string M_EnergieR_Cases
        {
            get { return _M_EnergieR_Cases; }
            set { _M_EnergieR_Cases = value; }
        }
        public string M_EnergieR_Autre_text
        {
            get { return _M_EnergieR_Autre_text; }
            set { _M_EnergieR_Autre_text = value; }
        }
        public string M_Perfo_GES
        {
            get { return _M_Perfo_GES; }
            set { _M_Perfo_GES = value; }
        }
        public string M_Perfo_DPE
        {
            get { return _M_Perfo_DPE; }
            set { _M_Perfo_DPE = value; }
        }
        public string M_Construction_Cases
        {
            get { return _M_Construction_Cases; }
            set { _M_Construction_Cases = value; }
        }
        public string M_Materiaux_Cases
        {
            get { return _M_Materiaux_Cases; }
            set { _M_Materiaux_Cases = value; }
        }
        public string M_Vitrage_Cases
        {
            get { return _M_Vitrage_Cases; }
            set { _M_Vitrage_Cases = value; }
        }
        public string M_VenteEtatFuture
        {
            get { return _M_VenteEtatFuture; }
            set { _M_VenteEtatFuture = value; }
        }
        public string M_annee_text
        {
            get { return _M_annee_text; }
            set { _M_annee_text = value; }
        }
        public string M_annee_cases
        {
            get { return _M_annee_cases; }
            set { _M_annee_cases = value; }
        }
        public string M_achevement
        {
            get { return _M_achevement; }
            set { _M_achevement = value; }
        }
        public string M_Label
        {
            get { return _M_Label; }
            set { _M_Label = value; }
        }
        public string M_label_Cases
        {
            get { return _M_label_Cases; }
            set { _M_label_Cases = value; }
        }
        public string M_label_autre_text
        {
            get { return _M_label_autre_text; }
            set { _M_label_autre_text = value; }
        }
        public string M_Mutation_Achevement
        {
            get { return _M_Mutation_Achevement; }
            set { _M_Mutation_Achevement = value; }
        }
        public string M_Mutation_ResidenceP
        {
            get { return _M_Mutation_ResidenceP; }
            set { _M_Mutation_ResidenceP = value; }
        }
        public string M_Mutation_ResidenceS
        {
            get { return _M_Mutation_ResidenceS; }
            set { _M_Mutation_ResidenceS = value; }
        }
        public string M_Mutation_Location
        {
            get { return _M_Mutation_Location; }
            set { _M_Mutation_Location = value; }
        }
        public string M_Mutation_Viager
        {
            get { return _M_Mutation_Viager; }
            set { _M_Mutation_Viager = value; }
        }
        public string M_Urbanisme_Cases
        {
            get { return _M_Urbanisme_Cases; }
            set { _M_Urbanisme_Cases = value; }
        }
        public string M_Urbanisme_Autre_text
        {
            get { return _M_Urbanisme_Autre_text; }
            set { _M_Urbanisme_Autre_text = value; }
        }
        public string M_Observation
        {
            get { return _M_Observation; }
            set { _M_Observation = value; }
        }


        // les Getter et Setter pour (A) Appartement
        public string A_Adresse_Ville
        {
            // The A properties read and write only A fields. Filling a record through the M
            // properties leaves every A property returning null.
            get { return _A_Adresse_Ville; }
            set { _A_Adresse_Ville = value; }
        }
        public string A_Adresse_CP
        {
            get { return _A_Adresse_CP; }
            set { _A_Adresse_CP = value; }
        }
        public string A_Adresse_complementAdresse
        {
            get { return _A_Adresse_complementAdresse; }
            set { _A_Adresse_complementAdresse = value; }
        }
        public string A_Adresse_adresse
        {
            get { return _A_Adresse_adresse; }
            set { _A_Adresse_adresse = value; }
        }
        public string A_Adresse_complement
        {
            get { return _A_Adresse_complement; }
            set { _A_Adresse_complement = value; }
        }
        public string A_Adresse_numero
        {
            get { return _A_Adresse_numero; }
            set { _A_Adresse_numero = value; }
        }
        public string A_type_cases
        {
            get { return _A_type_cases; }
            set { _A_type_cases = value; }
        }
        public string A_Surf_Etage
        {
            get { return _A_Surf_Etage; }
            set { _A_Surf_Etage = value; }
        }
        public string A_Surf_carrez
        {
            get { return _A_Surf_carrez; }
            set { _A_Surf_carrez = value; }
        }
        public string A_Nbre_piece
        {
            get { return _A_Nbre_piece; }
            set { _A_Nbre_piece = value; }
        }
        public string A_Nbre_WC
        {
            get { return _A_Nbre_WC; }
            set { _A_Nbre_WC = value; }
        }
        public string A_Nbre_SDB
        {
            get { return _A_Nbre_SDB; }
            set { _A_Nbre_SDB = value; }
        }
        /// <summary>
        /// The properties list ChambreS before Cave even though the fields are declared the other
        /// way round. Each property still reads and writes only its own field.
        /// </summary>
        public string A_Nbre_ChambreS
        {
            get { return _A_Nbre_ChambreS; }
            set { _A_Nbre_ChambreS = value; }
        }
        public string A_Nbre_Cave
        {
            get { return _A_Nbre_Cave; }
            set { _A_Nbre_Cave = value; }
        }
        public string A_Nbre_Parking
        {
            get { return _A_Nbre_Parking; }
            set { _A_Nbre_Parking = value; }
        }
        public string A_composition_cases
        {
            get { return _A_composition_cases; }
            set { _A_composition_cases = value; }
        }
        public string A_Orientation
        {
            get { return _A_Orientation; }
            set { _A_Orientation = value; }
        }
        public string A_Usage_Cases
        {
            get { return _A_Usage_Cases; }
            set { _A_Usage_Cases = value; }
        }
        public string A_Occupation
        {
            get { return _A_Occupation; }
            set { _A_Occupation = value; }
        }
        /// <summary>
        /// A_ChauffageCo is the only property of its kind across the groups. Generic code that
        /// iterates over shared suffixes will not see it.
        /// </summary>
        public string A_ChauffageCo
        {
            get { return _A_ChauffageCo; }
            set { _A_ChauffageCo = value; }
        }

        public string A_EnergieP_Cases
        {
            get { return _A_EnergieP_Cases; }
            set { _A_EnergieP_Cases = value; }
        }
        public string A_EnergieP_autre_text
        {
            get { return _A_EnergieP_autre_text; }
            set { _A_EnergieP_autre_text = value; }
        }
        public string A_EnergieR_Cases
        {
            get { return _A_EnergieR_Cases; }
            set { _A_EnergieR_Cases = value; }
        }
        public string A_EnergieR_Autre_text
        {
            get { return _A_EnergieR_Autre_text; }
            set { _A_EnergieR_Autre_text = value; }
        }
        public string A_Perfo_GES
        {
            get { return _A_Perfo_GES; }
            set { _A_Perfo_GES = value; }
        }
        public string A_Perfo_DPE
        {
            get { return _A_Perfo_DPE; }
            set { _A_Perfo_DPE = value; }
        }
        public string A_Construction_Cases
        {
            get { return _A_Construction_Cases; }
            set { _A_Construction_Cases = value; }
        }
        public string A_Materiaux_Cases
        {
            get { return _A_Materiaux_Cases; }
            set { _A_Materiaux_Cases = value; }
        }
        public string A_Vitrage_Cases
        {
            get { return _A_Vitrage_Cases; }
            set { _A_Vitrage_Cases = value; }
        }
        public string A_VenteEtatFuture
        {
            get { return _A_VenteEtatFuture; }
            set { _A_VenteEtatFuture = value; }
        }
        public string A_annee_text
        {
            get { return _A_annee_text; }
            set { _A_annee_text = value; }
        }
        public string A_annee_cases
        {
            get { return _A_annee_cases; }
            set { _A_annee_cases = value; }
        }
        public string A_achevement
        {
            get { return _A_achevement; }
            set { _A_achevement = value; }
        }
        public string A_Label
        {
            get { return _A_Label; }
            set { _A_Label = value; }
        }
        public string A_label_Cases
        {
            get { return _A_label_Cases; }
            set { _A_label_Cases = value; }
        }
        public string A_label_autre_text
        {
            get { return _A_label_autre_text; }
            set { _A_label_autre_text = value; }
        }
        public string A_Mutation_Achevement
        {
            get { return _A_Mutation_Achevement; }
            set { _A_Mutation_Achevement = value; }
        }
        /// <summary>
        /// A_Mutation_PremiereVente adds to the A mutation set. It is independent of
        /// A_Mutation_Achevement and of the other mutation properties.
        /// </summary>
        public string A_Mutation_PremiereVente
        {
            get { return _A_Mutation_PremiereVente; }
            set { _A_Mutation_PremiereVente = value; }
        }
        public string A_Mutation_ResidenceP
        {
            get { return _A_Mutation_ResidenceP; }
            set { _A_Mutation_ResidenceP = value; }
        }
        public string A_Mutation_ResidenceS
        {
            get { return _A_Mutation_ResidenceS; }
            set { _A_Mutation_ResidenceS = value; }
        }
        public string A_Mutation_Location
        {
            get { return _A_Mutation_Location; }
            set { _A_Mutation_Location = value; }
        }
        public string A_Mutation_Viager
        {
            get { return _A_Mutation_Viager; }
            set { _A_Mutation_Viager = value; }
        }
        public string A_Observation
        {
            get { return _A_Observation; }
            set { _A_Observation = value; }
        }


        // les Getter et Setter pour (I) Immeuble
        public string I_Adresse_Ville
        {
            get { return _I_Adresse_Ville; }
            set { _I_Adresse_Ville = value; }
        }
        public string I_Adresse_CP
        {
            get { return _I_Adresse_CP; }
            set { _I_Adresse_CP = value; }
        }
        public string I_Adresse_complementAdresse
        {
            get { return _I_Adresse_complementAdresse; }
            set { _I_Adresse_complementAdresse = value; }
        }
        public string I_Adresse_adresse
        {
            get { return _I_Adresse_adresse; }
            set { _I_Adresse_adresse = value; }
        }
        public string I_Adresse_complement
        {
            get { return _I_Adresse_complement; }
            set { _I_Adresse_complement = value; }
        }
        public string I_Adresse_numero
        {
            get { return _I_Adresse_numero; }
            set { _I_Adresse_numero = value; }
        }
        public string I_Nbre_bat
        {
            get { return _I_Nbre_bat; }
            set { _I_Nbre_bat = value; }
        }
        /// <summary>
        /// These four level properties simply store text. Setting NivE2 without NivE1, or SS values
        /// without E values, is allowed and returns exactly what was set.
        /// </summary>
        public string I_Nbre_NivE1
        {
            get { return _I_Nbre_NivE1; }
            set { _I_Nbre_NivE1 = value; }
        }
        public string I_Nbre_NivE2
        {
            get { return _I_Nbre_NivE2; }
            set { _I_Nbre_NivE2 = value; }
        }
        public string I_Nbre_NivSS1
        {
            get { return _I_Nbre_NivSS1; }
            set { _I_Nbre_NivSS1 = value; }
        }
        public string I_Nbre_NivSS2
        {
            get { return _I_Nbre_NivSS2; }
            set { _I_Nbre_NivSS2 = value; }
        }
        public string I_Nbre_logement
        {
            get { return _I_Nbre_logement; }
            set { _I_Nbre_logement = value; }
        }
        public string I_Nbre_locauxActivite
        {
            get { return _I_Nbre_locauxActivite; }
            set { _I_Nbre_locauxActivite = value; }
        }
        public string I_composition_cases
        {
            get { return _I_composition_cases; }
            set { _I_composition_cases = value; }
        }
        public string I_composition_Stationnement
        {
            get { return _I_composition_Stationnement; }
            set { _I_composition_Stationnement = value; }
        }
        public string I_Surface_Locaux
        {
            get { return _I_Surface_Locaux; }
            set { _I_Surface_Locaux = value; }
        }
        public string I_Surface_BatieSol
        {
            get { return _I_Surface_BatieSol; }
            set { _I_Surface_BatieSol = value; }
        }
        public string I_Surface_Terrain
        {
            get { return _I_Surface_Terrain; }
            set { _I_Surface_Terrain = value; }
        }
        public string I_Usage_Case
        {
            get { return _I_Usage_Case; }
            set { _I_Usage_Case = value; }
        }
        public string I_Usage_Autre
        {
            get { return _I_Usage_Autre; }
            set { _I_Usage_Autre = value; }
        }
        public string I_VenteEtatFuture
        {
            get { return _I_VenteEtatFuture; }
            set { _I_VenteEtatFuture = value; }
        }
        public string I_annee_construction
        {
            get { return _I_annee_construction; }
            set { _I_annee_construction = value; }
        }
        public string I_annee_cases
        {
            get { return _I_annee_cases; }
            set { _I_annee_cases = value; }
        }
        public string I_achevement
        {
            get { return _I_achevement; }
            set { _I_achevement = value; }
        }
        public string I_PremiereVente
        {
            get { return _I_PremiereVente; }
            set { _I_PremiereVente = value; }
        }
        public string I_Libre
        {
            get { return _I_Libre; }
            set { _I_Libre = value; }
        }
        public string I_Viager
        {
            get { return _I_Viager; }
            set { _I_Viager = value; }
        }
        public string I_Observation
        {
            get { return _I_Observation; }
            set { _I_Observation = value; }
        }


        // les Getter et Setter pour (G) Garage
        public string G_Adresse_Ville
        {
            // The G properties expose the G fields only. G_Copro and the Situation properties can
            // be filled in any combination and order.
            get { return _G_Adresse_Ville; }
            set { _G_Adresse_Ville = value; }
        }
        public string G_Adresse_CP
        {
            get { return _G_Adresse_CP; }
            set { _G_Adresse_CP = value; }
        }
        public string G_Adresse_complementAdresse
        {
            get { return _G_Adresse_complementAdresse; }
            set { _G_Adresse_complementAdresse = value; }
        }
        public string G_Adresse_adresse
        {
            get { return _G_Adresse_adresse; }
            set { _G_Adresse_adresse = value; }
        }
        public string G_Adresse_complement
        {
            get { return _G_Adresse_complement; }
            set { _G_Adresse_complement = value; }
        }
        public string G_Adresse_numero
        {
            get { return _G_Adresse_numero; }
            set { _G_Adresse_numero = value; }
        }
        public string G_Type_cases
        {
            get { return _G_Type_cases; }
            set { _G_Type_cases = value; }
        }
        public string G_Nbre_Places
        {
            get { return _G_Nbre_Places; }
            set { _G_Nbre_Places = value; }
        }
        public string G_Libre
        {
            get { return _G_Libre; }
            set { _G_Libre = value; }
        }
        public string G_Viager
        {
            get { return _G_Viager; }
            set { _G_Viager = value; }
        }
        public string G_Copro
        {
            get { return _G_Copro; }
            set { _G_Copro = value; }
        }
        public string G_Situation_NumLot
        {
            get { return _G_Situation_NumLot; }
            set { _G_Situation_NumLot = value; }
        }
        public string G_Situation_SurfaceLot
        {
            get { return _G_Situation_SurfaceLot; }
            set { _G_Situation_SurfaceLot = value; }
        }
        public string G_Situation_NiveauLot
        {
            get { return _G_Situation_NiveauLot; }
            set { _G_Situation_NiveauLot = value; }
        }
        public string G_Situation_SurfaceAssiette
        {
            get { return _G_Situation_SurfaceAssiette; }
            set { _G_Situation_SurfaceAssiette = value; }
        }
        public string G_VenteEtatFuture
        {
            get { return _G_VenteEtatFuture; }
            set { _G_VenteEtatFuture = value; }
        }
        public string G_annee_construction
        {
            get { return _G_annee_construction; }
            set { _G_annee_construction = value; }
        }
        public string G_annee_cases
        {
            get { return _G_annee_cases; }
            set { _G_annee_cases = value; }
        }
        public string G_achevement
        {
            get { return _G_achevement; }
            set { _G_achevement = value; }
        }
        public string G_PremiereVente
        {
            get { return _G_PremiereVente; }
            set { _G_PremiereVente = value; }
        }
        public string G_Observation
        {
            get { return _G_Observation; }
            set { _G_Observation = value; }
        }


        // les Getter et Setter pour (L) LCO

        public string L_Adresse_Ville
        {
            // The L properties follow the same pass-through pattern. The numbered ones keep a
            // blank line before the closing brace, which has no effect.
            get { return _L_Adresse_Ville; }
            set { _L_Adresse_Ville = value; }
        }
        public string L_Adresse_CP
        {
            get { return _L_Adresse_CP; }
            set { _L_Adresse_CP = value; }
        }
        public string L_Adresse_complementAdresse
        {
            get { return _L_Adresse_complementAdresse; }
            set { _L_Adresse_complementAdresse = value; }
        }
        public string L_Adresse_adresse
        {
            get { return _L_Adresse_adresse; }
            set { _L_Adresse_adresse = value; }
        }
        public string L_Adresse_complement
        {
            get { return _L_Adresse_complement; }
            set { _L_Adresse_complement = value; }
        }
        public string L_Adresse_numero
        {
            get { return _L_Adresse_numero; }
            set { _L_Adresse_numero = value; }

        }
        public string L_EtageLocal
        {
            get { return _L_EtageLocal; }
            set { _L_EtageLocal = value; }

        }
        /// <summary>
        /// The property keeps the Acsensseur spelling of its field. Callers and any name-based
        /// mapping must match it exactly.
        /// </summary>
        public string L_Acsensseur
        {
            get { return _L_Acsensseur; }
            set { _L_Acsensseur = value; }

        }
        public string L_Annexes
        {
            get { return _L_Annexes; }
            set { _L_Annexes = value; }

        }
        public string L_Composition_case
        {
            get { return _L_Composition_case; }
            set { _L_Composition_case = value; }

        }
        public string L_SurfaceAnnexe
        {
            get { return _L_SurfaceAnnexe; }
            set { _L_SurfaceAnnexe = value; }

        }
        public string L_Stationnement
        {
            get { return _L_Stationnement; }
            set { _L_Stationnement = value; }

        }
        public string L_Stationnement_detail
        {
            get { return _L_Stationnement_detail; }
            set { _L_Stationnement_detail = value; }

        }
        public string L_Usage
        {
            get { return _L_Usage; }
            set { _L_Usage = value; }

        }
        public string L_Usage_Autre
        {
            get { return _L_Usage_Autre; }
            set { _L_Usage_Autre = value; }

        }
        public string L_Occup_libre
        {
            get { return _L_Occup_libre; }
            set { _L_Occup_libre = value; }

        }
        public string L_viager
        {
            get { return _L_viager; }
            set { _L_viager = value; }

        }
        public string L_Situation_copro
        {
            get { return _L_Situation_copro; }
            set { _L_Situation_copro = value; }

        }
        public string L_Situation_copro_numlot
        {
            get { return _L_Situation_copro_numlot; }
            set { _L_Situation_copro_numlot = value; }

        }
        public string L_Situation_copro_Carrez
        {
            get { return _L_Situation_copro_Carrez; }
            set { _L_Situation_copro_Carrez = value; }

        }
        public string L_Situation_metrage
        {
            get { return _L_Situation_metrage; }
            set { _L_Situation_metrage = value; }

        }
        public string L_Situation_metrage_SurfAssiette
        {
            get { return _L_Situation_metrage_SurfAssiette; }
            set { _L_Situation_metrage_SurfAssiette = value; }

        }
        public string L_Situation_metrage_Surfbatiment
        {
            get { return _L_Situation_metrage_Surfbatiment; }
            set { _L_Situation_metrage_Surfbatiment = value; }

        }
        public string L_achevement
        {
            get { return _L_achevement; }
            set { _L_achevement = value; }

        }
        public string L_annee_construction
        {
            get { return _L_annee_construction; }
            set { _L_annee_construction = value; }

        }
        public string L_annee
        {
            get { return _L_annee; }
            set { _L_annee = value; }

        }
        /// <summary>
        /// L_moinscinqans returns whatever was last stored, and nothing in the class derives it
        /// from L_annee or L_annee_construction.
        /// </summary>
        public string L_moinscinqans
        {
            get { return _L_moinscinqans; }
            set { _L_moinscinqans = value; }

        }
        public string L_PremiereVente
        {
            get { return _L_PremiereVente; }
            set { _L_PremiereVente = value; }

        }
        public string L_Perfo_DPE
        {
            get { return _L_Perfo_DPE; }
            set { _L_Perfo_DPE = value; }

        }
        public string L_Perfo_GES
        {
            get { return _L_Perfo_GES; }
            set { _L_Perfo_GES = value; }

        }
        public string L_Observation
        {
            get { return _L_Observation; }
            set { _L_Observation = value; }

        }

        // les Getter et Setter pour (V) Viager

        public string V_Adresse_Ville
        {
            // The V properties store values apart from AG, although both groups share names from
            // the address through Batiment_Surface. Copying between the two must be done property
            // by property.
            get { return _V_Adresse_Ville; }
            set { _V_Adresse_Ville = value; }
        }
        public string V_Adresse_CP
        {
            get { return _V_Adresse_CP; }
            set { _V_Adresse_CP = value; }
        }
        public string V_Adresse_complementAdresse
        {
            get { return _V_Adresse_complementAdresse; }
            set { _V_Adresse_complementAdresse = value; }
        }
        public string V_Adresse_adresse
        {
            get { return _V_Adresse_adresse; }
            set { _V_Adresse_adresse = value; }
        }
        public string V_Adresse_complement
        {
            get { return _V_Adresse_complement; }
            set { _V_Adresse_complement = value; }
        }
        public string V_Adresse_numero
        {
            get { return _V_Adresse_numero; }
            set { _V_Adresse_numero = value; }

        }
        /// <summary>
        /// The V and AG groups spell this property Type_case. Code that addresses it alongside
        /// M_type_cases or G_Type_cases must use each group's exact name.
        /// </summary>
        public string V_Type_case
        {
            get { return _V_Type_case; }
            set { _V_Type_case = value; }

        }
        public string V_Occup_libre
        {
            get { return _V_Occup_libre; }
            set { _V_Occup_libre = value; }

        }
        public string V_viager
        {
            get { return _V_viager; }
            set { _V_viager = value; }

        }
        public string V_UsageHab
        {
            get { return _V_UsageHab; }
            set { _V_UsageHab = value; }

        }
        public string V_UsageExploit
        {
            get { return _V_UsageExploit; }
            set { _V_UsageExploit = value; }

        }
        public string V_Batiment_Specialite
        {
            get { return _V_Batiment_Specialite; }
            set { _V_Batiment_Specialite = value; }

        }
        public string V_Batiment_Surface
        {
            get { return _V_Batiment_Surface; }
            set { _V_Batiment_Surface = value; }

        }

        public string V_Autre_TerreAgricole
        {
            get { return _V_Autre_TerreAgricole; }
            set { _V_Autre_TerreAgricole = value; }

        }
        public string V_Autre_TerreAgricole_Surface
        {
            get { return _V_Autre_TerreAgricole_Surface; }
            set { _V_Autre_TerreAgricole_Surface = value; }

        }
        public string V_Autre_ParcelleBoisee
        {
            get { return _V_Autre_ParcelleBoisee; }
            set { _V_Autre_ParcelleBoisee = value; }

        }
        public string V_Autre_ParcelleBoisee_Surface
        {
            get { return _V_Autre_ParcelleBoisee_Surface; }
            set { _V_Autre_ParcelleBoisee_Surface = value; }

        }
        public string V_Vignes
        {
            get { return _V_Vignes; }
            set { _V_Vignes = value; }

        }
        public string V_Vignes_Cepage
        {
            get { return _V_Vignes_Cepage; }
            set { _V_Vignes_Cepage = value; }

        }
        public string V_Vignes_Age
        {
            get { return _V_Vignes_Age; }
            set { _V_Vignes_Age = value; }

        }
        public string V_Vignes_Arrachage
        {
            get { return _V_Vignes_Arrachage; }
            set { _V_Vignes_Arrachage = value; }

        }
        public string V_Vignes_Vinification
        {
            get { return _V_Vignes_Vinification; }
            set { _V_Vignes_Vinification = value; }

        }
        public string V_Vignes_SurfacePlante
        {
            get { return _V_Vignes_SurfacePlante; }
            set { _V_Vignes_SurfacePlante = value; }

        }
        public string V_Vignes_Origine
        {
            get { return _V_Vignes_Origine; }
            set { _V_Vignes_Origine = value; }

        }
        /// <summary>
        /// PrcRouge and PrcBlanc are set and read independently. No total is checked and no value
        /// is derived from the other.
        /// </summary>
        public string V_Vignes_PrcRouge
        {
            get { return _V_Vignes_PrcRouge; }
            set { _V_Vignes_PrcRouge = value; }

        }
        public string V_Vignes_PrcBlanc
        {
            get { return _V_Vignes_PrcBlanc; }
            set { _V_Vignes_PrcBlanc = value; }

        }
        public string V_Vignes_Appelation
        {
            get { return _V_Vignes_Appelation; }
            set { _V_Vignes_Appelation = value; }

        }
        public string V_Vignes_Marque
        {
            get { return _V_Vignes_Marque; }
            set { _V_Vignes_Marque = value; }

        }
        public string V_Vignes_NomMarque
        {
            get { return _V_Vignes_NomMarque; }
            set { _V_Vignes_NomMarque = value; }

        }
        public string V_TerreV
        {
            get { return _V_TerreV; }
            set { _V_TerreV = value; }

        }
        public string V_TerreV_Appelation
        {
            get { return _V_TerreV_Appelation; }
            set { _V_TerreV_Appelation = value; }

        }
        public string V_TerreV_Surface
        {
            get { return _V_TerreV_Surface; }
            set { _V_TerreV_Surface = value; }

        }
        public string V_Observation
        {
            get { return _V_Observation; }
            set { _V_Observation = value; }

        }
        // les Getter et Setter pour (AG) Agricole
        public string AG_Adresse_Ville
        {
            // The AG properties write only AG fields. Setting AG_Adresse_Ville leaves
            // V_Adresse_Ville and every other group's city unchanged.
            get { return _AG_Adresse_Ville; }
            set { _AG_Adresse_Ville = value; }
        }
        public string AG_Adresse_CP
        {
            get { return _AG_Adresse_CP; }
            set { _AG_Adresse_CP = value; }
        }
        public string AG_Adresse_complementAdresse
        {
            get { return _AG_Adresse_complementAdresse; }
            set { _AG_Adresse_complementAdresse = value; }
        }
        public string AG_Adresse_adresse
        {
            get { return _AG_Adresse_adresse; }
            set { _AG_Adresse_adresse = value; }
        }
        public string AG_Adresse_complement
        {
            get { return _AG_Adresse_complement; }
            set { _AG_Adresse_complement = value; }
        }
        public string AG_Adresse_numero
        {
            get { return _AG_Adresse_numero; }
            set { _AG_Adresse_numero = value; }
        }
        public string AG_Type_case
        {
            get { return _AG_Type_case; }
            set { _AG_Type_case = value; }
        }
        public string AG_Occup_libre
        {
            get { return _AG_Occup_libre; }
            set { _AG_Occup_libre = value; }
        }
        public string AG_viager
        {
            get { return _AG_viager; }
            set { _AG_viager = value; }
        }
        public string AG_UsageHab
        {
            get { return _AG_UsageHab; }
            set { _AG_UsageHab = value; }
        }
        public string AG_UsageExploit
        {
            get { return _AG_UsageExploit; }
            set { _AG_UsageExploit = value; }
        }
        public string AG_Batiment_Specialite
        {
            get { return _AG_Batiment_Specialite; }
            set { _AG_Batiment_Specialite = value; }
        }
        public string AG_Batiment_Surface
        {
            get { return _AG_Batiment_Surface; }
            set { _AG_Batiment_Surface = value; }
        }
        /// <summary>
        /// The Agricole, Nature, Droits and Bois properties are unrelated setters. A caller can
        /// fill any subset, and the rest stay null on a fresh instance.
        /// </summary>
        public string AG_Agricole
        {
            get { return _AG_Agricole; }
            set { _AG_Agricole = value; }
        }
        public string AG_Nature
        {
            get { return _AG_Nature; }
            set { _AG_Nature = value; }
        }
        public string AG_Nature_autre
        {
            get { return _AG_Nature_autre; }
            set { _AG_Nature_autre = value; }
        }
        public string AG_Nature_specialisation
        {
            get { return _AG_Nature_specialisation; }
            set { _AG_Nature_specialisation = value; }
        }
        public string AG_Droits
        {
            get { return _AG_Droits; }
            set { _AG_Droits = value; }
        }
        public string AG_Droits_autre
        {
            get { return _AG_Droits_autre; }
            set { _AG_Droits_autre = value; }
        }
        public string AG_Droits_surface
        {
            get { return _AG_Droits_surface; }
            set { _AG_Droits_surface = value; }
        }
        public string AG_Bois_boisee
        {
            get { return _AG_Bois_boisee; }
            set { _AG_Bois_boisee = value; }
        }
        public string AG_Bois
        {
            get { return _AG_Bois; }
            set { _AG_Bois = value; }
        }
        public string AG_Bois_autre
        {
            get { return _AG_Bois_autre; }
            set { _AG_Bois_autre = value; }
        }
        public string AG_Bois_Surface
        {
            get { return _AG_Bois_Surface; }
            set { _AG_Bois_Surface = value; }
        }
        public string AG_Observation
        {
            get { return _AG_Observation; }
            set { _AG_Observation = value; }
        }


        public string T_Adresse_Ville
        {
            // The T properties have no section heading but work the same way: each getter returns
            // its T field and each setter replaces it.
            get { return _T_Adresse_Ville; }
            set { _T_Adresse_Ville = value; }
        }
        public string T_Adresse_CP
        {
            get { return _T_Adresse_CP; }
            set { _T_Adresse_CP = value; }
        }
        public string T_Adresse_complementAdresse
        {
            get { return _T_Adresse_complementAdresse; }
            set { _T_Adresse_complementAdresse = value; }
        }
        public string T_Adresse_adresse
        {
            get { return _T_Adresse_adresse; }
            set { _T_Adresse_adresse = value; }
        }
        public string T_Adresse_complement
        {
            get { return _T_Adresse_complement; }
            set { _T_Adresse_complement = value; }
        }
        public string T_Adresse_numero
        {
            get { return _T_Adresse_numero; }
            set { _T_Adresse_numero = value; }
        }

        /// <summary>
        /// T_Superficie and T_Surface are separate properties over separate fields. Writing one
        /// leaves the other as it was.
        /// </summary>
        public string T_Superficie
        {
            get { return _T_Superficie; }
            set { _T_Superficie = value; }
        }
        public string T_Surface
        {
            get { return _T_Surface; }
            set { _T_Surface = value; }
        }
        public string T_Largeur
        {
            get { return _T_Largeur; }
            set { _T_Largeur = value; }
        }
        public string T_Coefficient
        {
            get { return _T_Coefficient; }
            set { _T_Coefficient = value; }
        }
        public string T_Bat_Demolir
        {
            get { return _T_Bat_Demolir; }
            set { _T_Bat_Demolir = value; }
        }
        public string T_Bat_Copro
        {
            get { return _T_Bat_Copro; }
            set { _T_Bat_Copro = value; }
        }
        /// <summary>
        /// T_NumLot is declared before T_Viabiliser here, the reverse of the field order. Each
        /// property still maps only to the field of the same name.
        /// </summary>
        public string T_NumLot
        {
            get { return _T_NumLot; }
            set { _T_NumLot = value; }
        }
        public string T_Viabiliser
        {
            get { return _T_Viabiliser; }
            set { _T_Viabiliser = value; }
        }
        public string T_Usage_Case
        {
            get { return _T_Usage_Case; }
            set { _T_Usage_Case = value; }
        }
        public string T_Libre
        {
            get { return _T_Libre; }
            set { _T_Libre = value; }
        }
        public string T_Viager
        {
            get { return _T_Viager; }
            set { _T_Viager = value; }
        }
        public string T_Urbanisme_Cases
        {
            get { return _T_Urbanisme_Cases; }
            set { _T_Urbanisme_Cases = value; }
        }
        public string T_Urbanisme_Autre
        {
            get { return _T_Urbanisme_Autre; }
            set { _T_Urbanisme_Autre = value; }
        }
        /// <summary>
        /// T_Observation, like every Observation property, stores free text unchanged. It is the
        /// last value in the T group.
        /// </summary>
        public string T_Observation
        {
            get { return _T_Observation; }
            set { _T_Observation = value; }
        }
        #endregion
    }
}
