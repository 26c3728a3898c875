/*
 * Holds, as public static string fields in nested internal classes of Mdl_Divers_impression, the
 * label texts and code tokens that other members of this partial class can look up by name instead
 * of repeating the literals. C_AM099_Colonnes gets its labels from a static constructor. The
 * sample-column, works-table and code classes get theirs from field initializers. No method here
 * reads or changes them. The using aliases make `Application` mean the Word interop application,
 * not the Windows Forms one, and make `Image` mean System.Drawing.Image throughout this file.
 */
using System;
using System.Drawing;
using MySql.Data.MySqlClient;
using Torlavo.lib.Impression;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;
using Microsoft.VisualBasic;
using System.Windows.Forms.DataVisualization.Charting;
using System.Data.SqlClient;
using System.Data.SQLite;
using System.Net.Http;
using Microsoft.Win32;
using RalsaLin.DAO;
using TorlavoAcces;
using Application = Microsoft.Office.Interop.Word.Application;
using Image = System.Drawing.Image;


namespace Torlavo.lib.Impression
{
    sealed partial class Mdl_Divers_impression
    {
        #region cst_colonne

        internal partial class C_AM099_Colonnes
        {
            /// <summary>
            /// Assigns every label of this class the first time the class is touched, meaning any
            /// static member is read or an instance is created, so readers outside the class get
            /// these texts and not an unassigned value. Spaces, underscores, letter case and
            /// accents are part of each value, so under an ordinal comparison "Etat Dégrad Simple"
            /// and "Etat Degrad Simple" are different keys.
            /// </summary>
            static C_AM099_Colonnes()
            {
                // The 64 texts assigned here are all distinct from one another, so each can serve
                // as a unique key within this class; a new label should keep that property.
                Col_Photo = "Zones Photos";
                Col_Composant_Partie = "Composants Partie";
                Col_Composant = "Composant";
                Col_SecondePartie_Composant = "SecPartie Composant";
                Col_Partie = "Parties";
                Col_Sondage = "Sondage";
                Col_SimpleDescription = "Simple Descript";
                Col_PrvltDescription = "Description Prelevement";
                Col_Croquis = "Croquis";
                Col_Motif_non_regl = "Motif_non_regl";
                Col_Description = "Description Locaux";
                Col_Local_Zone = "Local_Zone";
                Col_Local = "Locaux";
                Col_PiecePhoto = "Local Photo";
                // Col_PieceLocal holds "Local Local" and the next field, Col_EtageLocal, holds
                // "Local Piece", so field names and texts do not line up; choose the field by the
                // text its consumer expects.
                Col_PieceLocal = "Local Local";
                Col_EtageLocal = "Local Piece";
                Col_Increment = "Increment";
                Col_Justif = "Justifications";
                Col_Result_Justif = "Result Justif";
                Col_Descript_Justif = "Descript Justif";
                // The seven Etat Dégrad labels from here on share the prefix "Etat Dégrad ", so a
                // lookup that checks only the start of the text cannot tell them apart.
                Col_EtatDegrad_Simple = "Etat Dégrad Simple";
                Col_EtatDegrad_chk = "Etat Dégrad checker";
                Col_EtatDegrad_TS = "Etat Dégrad Type Scénario";
                Col_EtatDegrad_EC = "Etat Dégrad Evaluation Comp";
                Col_EtatDegrad_Complet = "Etat Dégrad Complet";
                Col_EtatDegrad_MesureComp = "Etat Dégrad Mesure Complem";
                Col_EtatDegrad_et_MesureComp = "Etat Dégrad et Mesure Complem";
                Col_DateRapport = "Date RESP";
                // "Image Photo" is also the start of the two texts that follow, so it matches all
                // three under a prefix check but only itself under exact equality.
                Col_ImagePhoto = "Image Photo";
                Col_Image_Photo_Impaire = "Image Photo Impaire";
                Col_Image_Photo_Paire = "Image Photo Paire";
                Col_PrelevementPhoto = "Prelv Photo";
                Col_MatPrelvtPhoto = "Materiau Prelv Photo";
                Col_SSDbl_MatPrelvtPhoto = "Double Materiau Prelv Photo";
                Col_SSDbl_ImagePhoto = "Double Image Photo";
                Col_IdPrelevement = "ID Prelv";
                Col_IdMateriau = "ID Materiau";
                Col_Id_Mat_Compo_Partie = "ID_Mat_Compo_Partie";
                Col_Zone = "Zones";
                // The same text "CSP" is held by C_AMT99_Colonnes.Col_ListeCSP, so code matching
                // on the text cannot tell which of the two fields supplied it, and changing only
                // one would make them differ.
                Col_ListeCSP = "CSP";
                Col_NumLocPrelevement = "Num_Loc_Prelevement";
                Col_NumPrelevement = "Num Prelevement";
                Col_Commentaires = "Commentaires";
                Col_Resultats = "Resultats";
                Col_Lettre_Resultats = "Lettre Resultats";
                Col_TypeMission = "Type de Mission";
                Col_Alerte1 = "Alerte 1 Labo";
                Col_PrelevementComLabo = "Com PRV Labo";
                Col_PrelevementComPrvlt = "Com PRV Prvlt";
                Col_DateMateriau = "Date Materiau";
                // The lower-case "materiau" here differs from "Date Materiau" above; a
                // case-sensitive match must use it as written.
                Col_DossierMateriau = "Dossier materiau";
                Col_MesureEmp = "Mesure Empoussiérage";
                Col_SurfaceUMateriau = "SurfaceU Materiau";
                Col_SurfaceMateriau = "Surface Materiau";
                Col_Quantification = "Quantification";
                Col_SurfacePiece = "Surface Piece";
                Col_SurfaceUPiece = "SurfaceU Piece";
                Col_Surface_MatEtUnite = "Surface_Mat_Et_Unite";
                Col_Surface_PieceEtUnite = "Surface_Piece_Et_Unite";
                Col_Prelevement_Logo = "Prelevement_Logo";
                Col_Presence_prlvt = "Presence_prlvt";
                Col_Type_zone = "Type_zone";
                Col_Num_pre_ZH = "Num_pre_ZH";
                // Holds the same text as C_AMP99_Colonnes.Col_Descript_Ope_Labo, including the
                // mixed-case "LAb" ending.
                Col_Descript_Ope_Labo = "Descript_Ope_LAb";
            }
        }
        #endregion

        #region cst_colonne_prel

        /// <summary>
        /// Sample-column labels set by field initializers. With no static constructor, the runtime
        /// may run them at any point before the first read. The fields are public static and not
        /// readonly, so any code can reassign one for the whole process, and later readers see the
        /// new text.
        /// </summary>
        internal class C_AMP99_Colonnes
        {
            /// <summary>
            /// Most texts in this class begin with "Prvlt"; the exceptions are
            /// Col_Descript_Ope_Labo and Col_PrvltMulticouche.
            /// </summary>
            new public static string Col_PrvltNum = "Prvlt Num";
            new public static string Col_PrvltDescComplet = "Prvlt Desc Complet";
            new public static string Col_PrvltDescSimple = "Prvlt Desc Simple";
            new public static string Col_PrvltDescLabo = "Prvlt Desc Labo";
            new public static string Col_PrvltDescMateriau = "Prvlt Desc Materiau";
            new public static string Col_PrvltPhoto = "Prvlt Photo";
            new public static string Col_PrvltMatPhoto = "Prvlt Mat Photo";
            new public static string Col_PrvltLocal = "Prvlt Local";
            new public static string Col_PrvltZone = "Prvlt Zone";
            new public static string Col_PrvltNumMateriau = "Prvlt Num Materiau";
            new public static string Col_PrvltCommentaire = "Prvlt Commentaire";
            new public static string Col_PrvltLaboId = "Prvlt Labo Id";
            new public static string Col_PrvltLaboNom = "Prvlt Labo Nom";
            new public static string Col_PrvltLaboCommentaire = "Prvlt Labo Commentaire";
            new public static string Col_PrvltResultat = "Prvlt Resultat";
            /// <summary>
            /// This is the only field in the class declared without `new`. Its text matches
            /// C_AM099_Colonnes.Col_Descript_Ope_Labo.
            /// </summary>
            public static string Col_Descript_Ope_Labo = "Descript_Ope_LAb";
            /// <summary>
            /// Its text is just "Multicouche", without the "Prvlt " start of its neighbours, so
            /// selecting sample columns by that prefix would pass it over.
            /// </summary>
            new public static string Col_PrvltMulticouche = "Multicouche";
            new public static string Col_PrvltDatePrelev = "Prvlt Date Prelev";
            new public static string Col_PrvltDateEnvoi = "Prvlt Date Envoi";
            new public static string Col_PrvltDateRetour = "Prvlt Date Retour";
            new public static string Col_PrvltPartieComposant = "Prvlt Partie Composant";
            /// <summary>
            /// The text reads "Prvlt Comoposant Constructif" exactly, and a lookup must use that
            /// spelling to match.
            /// </summary>
            new public static string Col_PrvltComposantConstr = "Prvlt Comoposant Constructif";
            /// <summary>
            /// This text and the next are written with underscores or no spaces, unlike the spaced
            /// labels above.
            /// </summary>
            new public static string Col_PrvltEtatDegrad_MesureComp = "PrvltEtatDegrad_MesureComp";
            new public static string Col_PrvltEtat_Degrad = "Prvlt_Etat_Degrad";
        }
        #endregion

        #region Col_cst_code_amiamte

        /// <summary>
        /// Holds a single code token whose text equals its field name.
        /// </summary>
        internal class C_AMP99_Code_Amiamte
        {
            new public static string AmPSplitPrlvt = "AmPSplitPrlvt";
        }

        #endregion

        #region colonne_tableau
        /// <summary>
        /// Works-table labels, again set by field initializers. "CSP" here is the same text as
        /// C_AM099_Colonnes.Col_ListeCSP.
        /// </summary>
        internal class C_AMT99_Colonnes
        {
            new public static string Col_Materiaux = "Materiaux";
            new public static string Col_ListeCSP = "CSP";
            new public static string Col_Localisation = "Localisation";
            new public static string Col_NatureTvx = "Nature Tvx";
            new public static string Col_DateTvx = "Date Tvx";
            new public static string Col_DateFinTvx = "Date Fin Tvx";
            new public static string Col_Entreprise = "Entreprise";
            new public static string Col_Resultat = "Resultat";
            new public static string Col_PhotoTvx = "Photo Tvx";


        }

        #endregion
        #region code_tableau

        /// <summary>
        /// The four list codes differ only in their last letters (A, B, C, NAB), and each text
        /// equals its field name.
        /// </summary>
        internal class C_AMT99_Code_Amiamte
        {
            new public static string AmTdeLstA = "AmTdeLstA";
            new public static string AmTdeLstB = "AmTdeLstB";
            new public static string AmTdeLstC = "AmTdeLstC";
            new public static string AmTdeLstNAB = "AmTdeLstNAB";
            new public static string AmTDoubleLigne = "AmTDoubleLigne";

        }

        #endregion

        #region code_amiamte

        internal partial class C_AMZ99_Code_Amiamte
        {
            /// <summary>
            /// Every text from here through AmZdeHorsListe equals its field name, except
            /// AmZdeListe20. The fields after AmZdeHorsListe hold texts of a different form. The
            /// numbers are zero-padded to two digits, so "AmZdeListeRe01" matches and
            /// "AmZdeListeRe1" does not; code that builds these names from an integer must format
            /// it with two digits.
            /// </summary>
            new public static string AmZdeListeRe01 = "AmZdeListeRe01";
            new public static string AmZdeListeRe02 = "AmZdeListeRe02";
            new public static string AmZdeListeRe03 = "AmZdeListeRe03";
            new public static string AmZdeListeRe04 = "AmZdeListeRe04";
            new public static string AmZdeListeRe05 = "AmZdeListeRe05";
            new public static string AmZdeListeRe06 = "AmZdeListeRe06";
            new public static string AmZdeListeRe07 = "AmZdeListeRe07";
            new public static string AmZdeListeRe08 = "AmZdeListeRe08";
            new public static string AmZdeListeRe09 = "AmZdeListeRe09";
            new public static string AmZdeListeRe10 = "AmZdeListeRe10";
            new public static string AmZdeListeRe11 = "AmZdeListeRe11";
            new public static string AmZdeListeRe12 = "AmZdeListeRe12";
            new public static string AmZdeListeRe13 = "AmZdeListeRe13";
            /// <summary>
            /// The Fer codes run without gaps from 01 to 16.
            /// </summary>
            new public static string AmZdeListeFer01 = "AmZdeListeFer01";
            new public static string AmZdeListeFer02 = "AmZdeListeFer02";
            new public static string AmZdeListeFer03 = "AmZdeListeFer03";
            new public static string AmZdeListeFer04 = "AmZdeListeFer04";
            new public static string AmZdeListeFer05 = "AmZdeListeFer05";
            new public static string AmZdeListeFer06 = "AmZdeListeFer06";
            new public static string AmZdeListeFer07 = "AmZdeListeFer07";
            new public static string AmZdeListeFer08 = "AmZdeListeFer08";
            new public static string AmZdeListeFer09 = "AmZdeListeFer09";
            new public static string AmZdeListeFer10 = "AmZdeListeFer10";
            new public static string AmZdeListeFer11 = "AmZdeListeFer11";
            new public static string AmZdeListeFer12 = "AmZdeListeFer12";
            new public static string AmZdeListeFer13 = "AmZdeListeFer13";
            new public static string AmZdeListeFer14 = "AmZdeListeFer14";
            new public static string AmZdeListeFer15 = "AmZdeListeFer15";
            new public static string AmZdeListeFer16 = "AmZdeListeFer16";
            /// <summary>
            /// The EQ numbers are not consecutive (11, 12, 13, 21, 22, 31 and so on), so looping
            /// over a numeric range would produce codes that no field holds.
            /// </summary>
            new public static string AmZdeListeEQ11 = "AmZdeListeEQ11";
            new public static string AmZdeListeEQ12 = "AmZdeListeEQ12";
            new public static string AmZdeListeEQ13 = "AmZdeListeEQ13";
            new public static string AmZdeListeEQ21 = "AmZdeListeEQ21";
            new public static string AmZdeListeEQ22 = "AmZdeListeEQ22";
            new public static string AmZdeListeEQ31 = "AmZdeListeEQ31";
            new public static string AmZdeListeEQ32 = "AmZdeListeEQ32";
            new public static string AmZdeListeEQ33 = "AmZdeListeEQ33";
            new public static string AmZdeListeEQ41 = "AmZdeListeEQ41";
            new public static string AmZdeListeEQ51 = "AmZdeListeEQ51";
            new public static string AmZdeListeEQ52 = "AmZdeListeEQ52";
            new public static string AmZdeListeEQ53 = "AmZdeListeEQ53";
            new public static string AmZdeListeEQ54 = "AmZdeListeEQ54";
            /// <summary>
            /// The Nav codes run from 01 to 18, and the NavN codes that follow run from 01 to 08.
            /// The two families share the "AmZdeListeNav" start, so a prefix match on it catches
            /// both.
            /// </summary>
            new public static string AmZdeListeNav01 = "AmZdeListeNav01";
            new public static string AmZdeListeNav02 = "AmZdeListeNav02";
            new public static string AmZdeListeNav03 = "AmZdeListeNav03";
            new public static string AmZdeListeNav04 = "AmZdeListeNav04";
            new public static string AmZdeListeNav05 = "AmZdeListeNav05";
            new public static string AmZdeListeNav06 = "AmZdeListeNav06";
            new public static string AmZdeListeNav07 = "AmZdeListeNav07";
            new public static string AmZdeListeNav08 = "AmZdeListeNav08";
            new public static string AmZdeListeNav09 = "AmZdeListeNav09";
            new public static string AmZdeListeNav10 = "AmZdeListeNav10";
            new public static string AmZdeListeNav11 = "AmZdeListeNav11";
            new public static string AmZdeListeNav12 = "AmZdeListeNav12";
            new public static string AmZdeListeNav13 = "AmZdeListeNav13";
            new public static string AmZdeListeNav14 = "AmZdeListeNav14";
            new public static string AmZdeListeNav15 = "AmZdeListeNav15";
            new public static string AmZdeListeNav16 = "AmZdeListeNav16";
            new public static string AmZdeListeNav17 = "AmZdeListeNav17";
            new public static string AmZdeListeNav18 = "AmZdeListeNav18";
            new public static string AmZdeListeNavN01 = "AmZdeListeNavN01";
            new public static string AmZdeListeNavN02 = "AmZdeListeNavN02";
            new public static string AmZdeListeNavN03 = "AmZdeListeNavN03";
            new public static string AmZdeListeNavN04 = "AmZdeListeNavN04";
            new public static string AmZdeListeNavN05 = "AmZdeListeNavN05";
            new public static string AmZdeListeNavN06 = "AmZdeListeNavN06";
            new public static string AmZdeListeNavN07 = "AmZdeListeNavN07";
            new public static string AmZdeListeNavN08 = "AmZdeListeNavN08";
            /// <summary>
            /// These ten plain list codes, 01 to 10, carry no family word between "AmZdeListe" and
            /// the number.
            /// </summary>
            new public static string AmZdeListe01 = "AmZdeListe01";
            new public static string AmZdeListe02 = "AmZdeListe02";
            new public static string AmZdeListe03 = "AmZdeListe03";
            new public static string AmZdeListe04 = "AmZdeListe04";
            new public static string AmZdeListe05 = "AmZdeListe05";
            new public static string AmZdeListe06 = "AmZdeListe06";
            new public static string AmZdeListe07 = "AmZdeListe07";
            new public static string AmZdeListe08 = "AmZdeListe08";
            new public static string AmZdeListe09 = "AmZdeListe09";
            new public static string AmZdeListe10 = "AmZdeListe10";
            /// <summary>
            /// The Aero numbers skip values (21, 23, 25, 27, 28, 29 and so on), so the set is
            /// exactly the fields listed and cannot be generated by counting.
            /// </summary>
            new public static string AmZdeListeAero21 = "AmZdeListeAero21";
            new public static string AmZdeListeAero23 = "AmZdeListeAero23";
            new public static string AmZdeListeAero25 = "AmZdeListeAero25";
            new public static string AmZdeListeAero27 = "AmZdeListeAero27";
            new public static string AmZdeListeAero28 = "AmZdeListeAero28";
            new public static string AmZdeListeAero29 = "AmZdeListeAero29";
            new public static string AmZdeListeAero30 = "AmZdeListeAero30";
            new public static string AmZdeListeAero32 = "AmZdeListeAero32";
            new public static string AmZdeListeAero34 = "AmZdeListeAero34";
            new public static string AmZdeListeAero40 = "AmZdeListeAero40";
            new public static string AmZdeListeAero49 = "AmZdeListeAero49";
            new public static string AmZdeListeAero54 = "AmZdeListeAero54";
            new public static string AmZdeListeAero56 = "AmZdeListeAero56";
            new public static string AmZdeListeAero61 = "AmZdeListeAero61";
            new public static string AmZdeListeAero62 = "AmZdeListeAero62";
            new public static string AmZdeListeAero63 = "AmZdeListeAero63";
            new public static string AmZdeListeAero71 = "AmZdeListeAero71";
            new public static string AmZdeListeAero72 = "AmZdeListeAero72";
            new public static string AmZdeListeAero73 = "AmZdeListeAero73";
            new public static string AmZdeListeAero75 = "AmZdeListeAero75";
            new public static string AmZdeListeAero76 = "AmZdeListeAero76";
            new public static string AmZdeListeAero78 = "AmZdeListeAero78";
            new public static string AmZdeListeAero79 = "AmZdeListeAero79";
            new public static string AmZdeListeAero80 = "AmZdeListeAero80";
            new public static string AmZdeListeAero81 = "AmZdeListeAero81";
            new public static string AmZdeListeAero83 = "AmZdeListeAero83";
            new public static string AmZdeListeAero92 = "AmZdeListeAero92";
            new public static string AmZdeListeAero94 = "AmZdeListeAero94";
            /// <summary>
            /// Holds "AmZdeListeAero20", not "AmZdeListe20", so its text sits with the Aero family
            /// even though its name lacks "Aero". No field named AmZdeListeAero20 exists, so this
            /// is the field that carries that text.
            /// </summary>
            new public static string AmZdeListe20 = "AmZdeListeAero20";
            new public static string AmZdeHorsListe = "AmZdeHorsListe";
            /// <summary>
            /// These three texts drop the "Am" start and add a "_1" ending, for example AmZ_99AA
            /// holds "Z_99AA_1", so they cannot be obtained from the field name.
            /// </summary>
            new public static string AmZ_99AA = "Z_99AA_1";
            new public static string AmZ_99PA = "Z_99PA_1";
            new public static string AmZ_99SA = "Z_99SA_1";
            /// <summary>
            /// Holds the shortened text "AmZ_SimpleEnt", which differs from its field name.
            /// </summary>
            new public static string AmZSimplifierEntete = "AmZ_SimpleEnt";
            /// <summary>
            /// Holds "AmZNotice_PreSplit", which also differs from its field name.
            /// </summary>
            new public static string AmZNPSpliter = "AmZNotice_PreSplit";


        }


        #endregion

    }
}
