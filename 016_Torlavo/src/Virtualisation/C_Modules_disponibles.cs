/*
 * Describes the modules the program can offer and the integer indices used to refer to them.
 * C_Modules_disponibles holds one module's data: its display names, frame name, report order,
 * type, linked button and checkboxes, selected and unselected images, demo images, three-character
 * code and language list. Its properties simply read and write backing fields, with no checks. The
 * other four classes only hold static integer indices, each class with its own numbering. The same
 * name can carry different values in different classes, so an index is only meaningful together
 * with the class it came from.
 */
using VIBlend.WinForms.Controls;
using System.Collections.Generic;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;
using System.Drawing;
using Torlavo.Fonction_Communes.Informations_Client_Beneficiaire;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// One module's record, filled through its setters by calling code. Nothing is computed from
    /// the fields or checked between them, and every reference field stays null until it is
    /// assigned.
    /// </summary>
    public class C_Modules_disponibles
    {
        private int _Position_code;
        private string _Nom_Module_Affichage_Long;
        private string _Nom_Module_Affichage_Court;
        private string _Nom_Frame_module;
        private int _Ordre_dans_le_rapport;
        private C_Modules_TypesPhotoPlan _Type_de_module;
        private string _Nom_Module_Affichage_Initiales;

        /// <summary>
        /// These fields keep references to controls that exist elsewhere. The record neither
        /// creates nor disposes them, so the button and up to four checkboxes can be reached from
        /// the module record.
        /// </summary>
        private vButton _composant_bouton_correspondant;
        private CheckBox _composant_chk_correspondant;
        private CheckBox _composant_chk_correspondant_admin;
        private CheckBox _composant_chk_correspondant_Importation;
        private CheckBox _composant_chk_correspondant_Impression;

        /// <summary>
        /// Each image name is stored beside its bitmap, but nothing here loads a bitmap from its
        /// name. The two are set separately and can disagree.
        /// </summary>
        private string _Image_nom_selectionne;
        private Bitmap _Image_selectionne;
        private string _Image_nom_non_selectionne;
        private Bitmap _Image_non_selectionne;

        /// <summary>
        /// The demo images follow the same selected and unselected pairing, with no file name kept
        /// for either.
        /// </summary>
        private Bitmap _Image_demo;
        private Bitmap _Image_demo_non_selectionne;

        private string _Code_3Chr;
        /// <summary>
        /// The list has no initializer, so Langues_Dispo returns null until a list is assigned.
        /// </summary>
        private List<C_Langues_Logiciel.C_Langue_Logiciel> _Langues_Dispo;


        /// <summary>
        /// Every property passes straight through to its field. Assigning null or an empty string
        /// is accepted and returned unchanged.
        /// </summary>
        public int Position_code { get => _Position_code; set => _Position_code = value; }
        public string Nom_Module_Affichage_Long { get => _Nom_Module_Affichage_Long; set => _Nom_Module_Affichage_Long = value; }
        public string Nom_Frame_module { get => _Nom_Frame_module; set => _Nom_Frame_module = value; }
         public string Nom_Module_Affichage_Court { get => _Nom_Module_Affichage_Court; set => _Nom_Module_Affichage_Court = value; }
        public int Ordre_dans_le_rapport { get => _Ordre_dans_le_rapport; set => _Ordre_dans_le_rapport = value; }
        public C_Modules_TypesPhotoPlan Type_de_module { get => _Type_de_module; set => _Type_de_module = value; }
        public string Nom_Module_Affichage_Initiales { get => _Nom_Module_Affichage_Initiales; set => _Nom_Module_Affichage_Initiales = value; }
        public vButton composant_bouton_correspondant { get => _composant_bouton_correspondant; set => _composant_bouton_correspondant=value; }
        public CheckBox composant_chk_correspondant { get => _composant_chk_correspondant; set => _composant_chk_correspondant = value; }
        public CheckBox composant_chk_correspondant_Admin { get => _composant_chk_correspondant_admin; set => _composant_chk_correspondant_admin = value; }
        public CheckBox composant_chk_correspondant_Importation { get => _composant_chk_correspondant_Importation; set => _composant_chk_correspondant_Importation = value; }
        public CheckBox composant_chk_correspondant_Impression { get => _composant_chk_correspondant_Impression; set => _composant_chk_correspondant_Impression = value; }
        public string Image_nom_selectionne { get => _Image_nom_selectionne; set => _Image_nom_selectionne=value; }
        public Bitmap Image_selectionne { get => _Image_selectionne; set => _Image_selectionne=value; }
        public string Image_nom_non_selectionne { get => _Image_nom_non_selectionne; set => _Image_nom_non_selectionne=value; }
        public Bitmap Image_non_selectionne { get => _Image_non_selectionne; set => _Image_non_selectionne=value; }
        public Bitmap Image_demo { get => _Image_demo; set => _Image_demo=value; }
        public Bitmap Image_demo_non_selectionne { get => _Image_demo_non_selectionne; set => _Image_demo_non_selectionne=value; }
        public string Code_3Chr { get => _Code_3Chr; set => _Code_3Chr = value; }
        public List<C_Langues_Logiciel.C_Langue_Logiciel> Langues_Dispo { get => _Langues_Dispo; set => _Langues_Dispo = value; }

        /// <summary>
        /// This method returns true on every call and never reads Langues_Dispo or any other field.
        /// Any caller that filters modules with it therefore keeps every module.
        /// </summary>
        public bool Module_Disponible_dans_la_langue()
        {
            return true;
        }
    }

    /// <summary>
    /// This numbering is separate from C_Modules_disponibles_index. For example, FrameHan_Diag is 0
    /// here but 22 there, and FramePPPT is 35 here but 43 there.
    /// </summary>
    public class C_Modules_disponibles_Exp_index
    {
        /// <summary>
        /// These are public static fields, not const. Their values are read at run time rather than
        /// copied into calling code, and any code can assign them.
        /// </summary>
        public static int FrameHan_Diag = 0;
        public static int FrameTantiemes = 1;
        public static int FrameClimatisation = 2;
        public static int FrameCtrlGaz = 3;
        public static int FrameRisques_pro = 4;
        /// <summary>
        /// The sequence skips 5, 7, 10 and 23, so these values cannot be used as dense positions
        /// from 0 to 35 without gaps.
        /// </summary>
        public static int FrameCarrez = 6;
        public static int FrameAss = 8;
        public static int FramePisc = 9;
        public static int FrameCtrlElec = 11;
        public static int FrameSRU = 12;
        public static int FrameDPE_Evaluation = 13;
        public static int FramePTZ = 14;
        public static int FrameCtrlLevage = 15;
        public static int FrameHabitabilite = 16;
        public static int FrameEDL = 17;
        public static int FrameHotel_H = 18;
        public static int FrameAsc = 19;
        public static int FrameRadon = 20;
        public static int FrameIncendie= 21;
        public static int FrameHandicape_Exp = 22;
        public static int FrameLogement_Decent = 24;
        public static int FrameHotel_RT = 25;
        public static int FrameHotel_C = 26;
        public static int FrameHotel_RL = 27;
        public static int FrameHotel_VV = 28;
        public static int FrameHotel_M = 29;
        public static int FrameHotel_VRT = 30;
        public static int FrameRT2012avTvx = 31;
        public static int FrameRT2012apTvx = 32;
        public static int FrameDPE_EvaluationData = 33;
        public static int FrameDPE2020_Evaluation = 34;
        public static int FramePPPT = 35;

        
    }




    /// <summary>
    /// This is a contiguous numbering from 0 to 43, with no gaps and no repeated values, so a
    /// 44-slot array can hold one entry per index.
    /// </summary>
    public class C_Modules_disponibles_index
    {
       
        public static int FrameAmiDTA = 0;
        public static int FrameAmiVente = 1;
        public static int FrameAmiTravaux = 2;
        /// <summary>
        /// The field name contains an accented letter, and code referring to it must spell it the
        /// same way.
        /// </summary>
        public static int FrameAmiDémol= 3;
        public static int FrameTermites = 4;
        public static int FrameTermitesParasites = 5;
        public static int FrameCarrez = 6;
        public static int FrameCREP = 7;
        public static int FrameAss = 8;
        public static int FramePisc = 9;
        public static int FrameGaz = 10;
        public static int FrameElec = 11;
        public static int FrameSRU = 12;
        public static int FrameDPE = 13;
        public static int FramePTZ = 14;
        public static int FrameERNT = 15;
        public static int FrameHabitabilite  = 16;
        public static int FrameEDL = 17;
        public static int FramePbEau = 18;
        public static int FrameAsc = 19;
        public static int FrameRadon = 20;
        public static int FrameIncendie = 21;
        /// <summary>
        /// FrameHan_Diag uses 22 here. The same name in C_Modules_disponibles_Exp_index uses 0, so
        /// the two classes cannot be swapped.
        /// </summary>
        public static int FrameHan_Diag = 22;
        public static int FrameCarrezBoutin = 23;
        public static int FrameAmiDAPP   = 24;
        public static int FrameCREPDRIPP  = 25;
        public static int FramePerformanceNumerique  = 26;
        public static int FrameInfiltrometrie  = 27;
        public static int FrameAmi_APTVX       = 28;
        public static int FrameDechet          = 29;
        public static int FrameCREP_APTVX     = 30;
        public static int FrameAmi_CtrlP       = 31;
        public static int FrameAmi_Empoussierement       = 32;
        public static int FrameDevInterneClient = 33;
        public static int FrameHomeInspection = 34;
        public static int FrameHomeInspection_4PT = 35;
        public static int FrameHomeInspection_Wind = 36;
        public static int FrameCREPTVX = 37;
        public static int FrameAmiHAP = 38;
        public static int FrameAmi_Strategie = 39;
        public static int FrameDPEG = 40;
        public static int FrameMold = 41;
        public static int FrameDPE2020 = 42;
        /// <summary>
        /// FramePPPT is the highest value in this class. A new frame would take 44 to keep the
        /// sequence contiguous.
        /// </summary>
        public static int FramePPPT = 43;


    }
    /// <summary>
    /// Five tool indices, numbered 0 to 4 with no gaps and separate from both module numberings.
    /// </summary>
    public class C_Modules_disponibles_Outils_index
    {
        public static int FrameGene = 0;
        public static int FrameDescription = 1;
        public static int FramePlans= 2;
        public static int FramePhotos = 3;
        public static int FrameIntervenant = 4;
    }

    /// <summary>
    /// This numbering starts at 1, not 0, and runs without gaps up to 36. An array indexed directly
    /// by these values needs 37 slots, with slot 0 left unused.
    /// </summary>
    public class C_Modules_Impression
    {
        public static int Amiante = 1;
        public static int TermParas = 2;
        public static int DPE = 3;
        public static int Gaz = 4;
        public static int CREP = 5;
        public static int Carrez = 6;
        public static int ERNT = 7;
        public static int PTZ = 8;
        /// <summary>
        /// AssainissNon and Assainiss are two separate values, 9 and 10. Each has its own slot, so
        /// they do not share one entry.
        /// </summary>
        public static int AssainissNon = 9;
        public static int Assainiss = 10;
        public static int SRU = 11;
        public static int Radon = 12;
        /// <summary>
        /// The two lift entries are also separate values, 13 and 14, rather than one value with an
        /// option.
        /// </summary>
        public static int AscenAvt2000 = 13;
        public static int AscenApr2000 = 14;
        public static int CertifHabilitabilite = 15;
        public static int EtatLieux = 16;
        public static int Piscine = 17;
        public static int Elec = 18;
        public static int OrdreMissionTerr = 19;
        public static int DPESynt = 20;
        public static int DiagPbeau = 21;
        public static int Incendie = 22;
        public static int Handicap = 23;
        public static int Climatisation = 24;
        public static int CtrlLevage = 25;
        public static int RT2012 = 26;
        public static int LDecent = 27;
        public static int Risquespro = 28;
        public static int Tantiemes = 29;
        public static int Hotel = 30;
        public static int DPN = 31;
        public static int Infiltrometrie = 32;
        public static int Dechet = 33;
        public static int HomeInspection = 34;
        public static int MoldInspection = 35;
        /// <summary>
        /// PPPT is 36 here, while the same name is 35 and 43 in the frame index classes. These
        /// print values form a numbering of their own.
        /// </summary>
        public static int PPPT = 36;
    }

}
