/*
 * Declares groups of shared string values nested inside the partial Mdl_Divers_impression class,
 * each group a class holding only public static string fields, with no methods and no field
 * initializers here. Because the fields are static, one value is shared by every caller in the
 * process rather than held per instance, and the most recent assignment is what every later reader
 * sees. A field that has not been assigned reads as null, so any code that uses a value must run
 * after the code that sets it. Two nested classes are partial and may gain members elsewhere.
 */
using System.Windows.Forms;
using System.Drawing.Drawing2D;
namespace Torlavo.lib.Impression
{
    sealed internal partial class Mdl_Divers_impression
    {
        internal partial class C_PIE99_Code_PiecesVisitees
        {
        }
        /// <summary>
        /// These fields are plain static fields rather than const, so they cannot be used as case
        /// labels in a switch. Callers have to compare against them with if tests or equality calls
        /// instead.
        /// </summary>
        internal class C_PLA99_Colonnes
        {
            public static string Col_nom_windows;
            public static string Col_Titre;
            public static string Col_Champs1;
            public static string Col_Champs2;
            public static string Col_DateCreation;
            public static string Col_Date_JMA_Creation;
            public static string Col_ImagePlan;
        }
        /// <summary>
        /// C_PLA99_Code_calque and C_PHO99_Code_calque share suffixes such as Ami, Plb and DevSpe,
        /// but each field is separate storage and must be assigned on its own. The PHO group also
        /// has PHO_hap and PHO_DPEPlus, which have no PLA_ counterpart.
        /// </summary>
        internal class C_PLA99_Code_calque
        {
            public static string PLA_Ami;
            public static string PLA_Plb;
            public static string PLA_Ter;
            public static string PLA_Mes;
            public static string PLA_ERP;
            public static string PLA_Gaz;
            public static string PLA_Ele;
            public static string PLA_DPE;
            public static string PLA_DevSpe;
        }

        /// <summary>
        /// Col_Photo, Col_Partie and Col_Description also exist in other classes here. Each is a
        /// distinct field, so a reader must qualify it with the right class name to get the
        /// intended value.
        /// </summary>
        internal class C_PHO99_Colonnes
        {
            public static string Col_Image;
            public static string Col_Photo;
            public static string Col_Localistion;
            public static string Col_Prestation;
            public static string Col_Ouvrage;

            public static string Col_Ouvrage_txt_complet;
            public static string Col_Partie;
            public static string Col_Description;
            public static string Col_Indentif_plan;
            public static string Col_Chemin_acces;
            /// <summary>
            /// These two fields are separate from Col_Image_Photo_Impaire and Col_Image_Photo_Paire
            /// in C_AM099_Colonnes. Setting one pair leaves the other unchanged.
            /// </summary>
            public static string Col_ImageAM_Photo_Impaire;
            public static string Col_ImageAM_Photo_Paire;

        }

        internal class C_PHO99_Code_calque
        {
            public static string PHO_Ami;
            public static string PHO_hap;
            public static string PHO_Plb;
            public static string PHO_Ter;
            public static string PHO_Mes;
            public static string PHO_ERP;
            public static string PHO_Gaz;
            public static string PHO_Ele;
            public static string PHO_DPEPlus;
            public static string PHO_DPE;
            public static string PHO_DevSpe;
        }
        /// <summary>
        /// Col_Sub_Rev sits beside Col_Substrat and Col_Revetement, but nothing here derives it
        /// from them. Each of the three holds whatever was last assigned to it.
        /// </summary>
        internal class C_Gen99_Colonnes
        {
            public static string Col_Localisation;
            public static string Col_Loc_bat;
            public static string Col_Loc_piece;

            public static string Col_Substrat;
            public static string Col_Revetement;
            public static string Col_Sub_Rev;
            public static string Col_Information;

            public static string Col_Photo;
            public static string Col_Comp_sol;
            public static string Col_Comp_mur;
            public static string Col_Comp_plafond;
        }

        /// <summary>
        /// While Afficher_Piece_ND is still null, calling an instance method such as Equals on it
        /// throws NullReferenceException. Comparing with the == operator simply returns false
        /// instead.
        /// </summary>
        internal class C_Gen99_Code_filtre
        {
            public static string Afficher_Piece_ND;
        }
        /// <summary>
        /// AmCdeAA, AmCdePA and AmCdeP_et_SA are declared both here and in C_AMA99_Code_Amiamte.
        /// For example, assigning C_AM099_Code_Amiamte.AmCdeAA does not change
        /// C_AMA99_Code_Amiamte.AmCdeAA.
        /// </summary>
        internal class C_AM099_Code_Amiamte
        {
            public static string AmCdeAA;
            public static string AmCdePA;
            public static string AmCdeP_et_SA;
            public static string AmCdeSA;
            public static string AmCdeAL;
            public static string AmCdeANL;
            public static string AmCdePL;
            public static string AmCdePNL;
            public static string AmCdePDegA;
            public static string AmCdeLstA;
            public static string AmCdeLstNA;
            public static string AmCdeLstNAB;
            public static string AmCdeLst_AB;
            public static string AmCdeLstB;
            public static string AmCdeLstC;
            public static string AmCdeLstD;
            public static string AmCdeLstTT;
            public static string AmCAntecedent;
            public static string AmCUAntecedent;
            public static string AmCDoubleLigne;
            public static string AmCAntDoubleLigne;
        }
        /// <summary>
        /// Five AmAde fields are unique to this class, and its three AmCde fields repeat names from
        /// C_AM099_Code_Amiamte with independent values.
        /// </summary>
        internal class C_AMA99_Code_Amiamte
        {
            public static string AmAdeListe_A_B;
            public static string AmAdeListeA;
            public static string AmAdeListeB;
            public static string AmAdeListeC;
            public static string AmAdeListeN;
            public static string AmCdeAA;
            public static string AmCdePA;
            public static string AmCdeP_et_SA;

        }

        internal partial class C_AM099_Colonnes
        {
            //1- Général
            public static string Col_Photo;

            //Partie mon ouvrage
            public static string Col_Composant_Partie;
            /// <summary>
            /// Col_Composant_Partie, Col_Composant, Col_SecondePartie_Composant and Col_Partie are
            /// independent fields. No shown code builds one from the others.
            /// </summary>
            public static string Col_Composant;
            public static string Col_SecondePartie_Composant;
            public static string Col_Partie;
            public static string Col_Sondage;
            public static string Col_SimpleDescription;
            public static string Col_PrvltDescription;

            public static string Col_Croquis;
            public static string Col_Motif_non_regl;
            public static string Col_Description;
            public static string Col_Local_Zone;
            public static string Col_Local;
            public static string Col_PiecePhoto;
            public static string Col_PieceLocal;
            public static string Col_EtageLocal;

            public static string Col_Increment;

            //Partie Justificatif
            public static string Col_Justif;
            public static string Col_Result_Justif;
            public static string Col_Descript_Justif;
            public static string Col_EtatDegrad_Simple;
            public static string Col_EtatDegrad_chk;
            public static string Col_EtatDegrad_TS;
            public static string Col_EtatDegrad_EC;
            public static string Col_EtatDegrad_Complet;
            public static string Col_EtatDegrad_MesureComp;
            public static string Col_EtatDegrad_et_MesureComp;

            public static string Col_DateRapport;
            public static string Col_ImagePhoto;
            /// <summary>
            /// These are distinct from the ImageAM photo fields in C_PHO99_Colonnes, so both pairs
            /// need their own assignments.
            /// </summary>
            public static string Col_Image_Photo_Impaire;
            public static string Col_Image_Photo_Paire;

            public static string Col_PrelevementPhoto;
            public static string Col_MatPrelvtPhoto;
            public static string Col_SSDbl_MatPrelvtPhoto;
            public static string Col_SSDbl_ImagePhoto;


            public static string Col_IdPrelevement;
            public static string Col_IdMateriau;
            public static string Col_Id_Mat_Compo_Partie;
            public static string Col_Zone;
            public static string Col_ListeCSP;
            public static string Col_NumLocPrelevement;
            public static string Col_NumPrelevement;
            public static string Col_Commentaires;
            public static string Col_Resultats;
            public static string Col_Lettre_Resultats;
            public static string Col_TypeMission;
            public static string Col_Alerte1;
            public static string Col_PrelevementComLabo;
            public static string Col_PrelevementComPrvlt;

            public static string Col_DateMateriau;

            public static string Col_DossierMateriau;
            public static string Col_MesureEmp;
            public static string Col_SurfaceUMateriau;
            public static string Col_SurfaceMateriau;
            public static string Col_Quantification;
            public static string Col_SurfacePiece;
            public static string Col_SurfaceUPiece;
            /// <summary>
            /// Col_Surface_MatEtUnite and Col_Surface_PieceEtUnite are not computed from
            /// Col_SurfaceMateriau, Col_SurfaceUMateriau, Col_SurfacePiece or Col_SurfaceUPiece
            /// anywhere shown. Each is set on its own.
            /// </summary>
            public static string Col_Surface_MatEtUnite;
            public static string Col_Surface_PieceEtUnite;
            public static string Col_Prelevement_Logo;

            public static string Col_Presence_prlvt;
            public static string Col_Type_zone;

            /// <summary>
            /// Like every field in the enclosing internal class, these can be read or overwritten
            /// by any code in the same assembly. A later assignment replaces the value for all
            /// readers.
            /// </summary>
            public static string Col_Num_pre_ZH;
            public static string Col_Descript_Ope_Labo;


        }

    }
}
