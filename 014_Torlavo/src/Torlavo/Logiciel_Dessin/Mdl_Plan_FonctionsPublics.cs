/*
 * Holds the process-wide state and helpers of the plan drawing code. This includes pattern lists,
 * scale values, the selection colour, the current triangulation and the active plan filter, plus
 * the enums that name door kinds, redraw modes and grid columns. Every field here is static, so
 * every caller in the process reads and writes the same values. Layer export starts in
 * Enregistrer_ImagesFromCalques, which walks the plan's layers in order, builds each target path
 * with Creer_NomFichierCalque and passes the layer index to Enregistrer_ImagesFromCalques_tr. That
 * method turns the caller's surface flag into a Redessiner_Forcer_surfaces mode, draws the layer's
 * shapes on a blank image of the plan's size and background, and writes it as a PNG file.
 */
using VIBlend.WinForms.Controls;
using VIBlend.Utilities;
using System;
using Microsoft.VisualBasic.CompilerServices;



using System.Drawing;
using System.Drawing.Drawing2D;

using System.IO.Compression;

using System.Resources;
using System.Windows.Forms;
using Torlavo.Interface_Utilisateur;
using Torlavo.Triangulation;
using Torlavo.Virtualisation;
using System.Collections.Generic;
using static System.StringComparison;
using System.Runtime.CompilerServices;

using System.Collections;
using System.Windows;
using System.Windows.Controls.Primitives;

using Point = System.Drawing.Point;
using Size = System.Drawing.Size;

namespace Torlavo.Logiciel_Dessin
{
    internal sealed partial class Mdl_Plan_FonctionsPublics
    {

        #region "Colle en plus II"

        /// <summary>
        /// Pas_de_filtrage is the first member, so it has value 0. It is both the default of any
        /// unassigned C_Type_Filtrage_Plan and the starting value of
        /// Information_plan_Sous_partie_Pour_filtre.
        /// </summary>
        internal enum C_Type_Filtrage_Plan
        {
            Pas_de_filtrage,
            Amiante_Liste_A,
            Amiante_Liste_AB,
            Amiante_Prelevement,
            Amiante_Materiau
        }
        /// <summary>
        /// Portes_doubles is value 0, so a default or unassigned C_Type_de_portes means a double
        /// door, not No_Porte.
        /// </summary>
        internal enum C_Type_de_portes
        {
            Portes_doubles,
            Portes_Coulissantes,
            Portes_Garage,
            Portes_Vide,
            Portes_CoulissantesDouble,
            // The names the door shapes and the 2D components use: the five above, then the
            // kinds only they name, and no door at all.
            SLIDING = Portes_Coulissantes,
            /// <summary>
            /// Each alias shares its number with a French member: SLIDING is 1, GARAGE 2,
            /// EMPTY_SPACE 3, SLIDING_DOUBLE 4. Parsing either name gives the same value. Turning
            /// such a value back into text may yield either name, so compare values, not strings.
            /// </summary>
            GARAGE = Portes_Garage,
            EMPTY_SPACE = Portes_Vide,
            SLIDING_DOUBLE = Portes_CoulissantesDouble,
            /// <summary>
            /// OPEN_SPACE has no explicit value, so it takes one more than SLIDING_DOUBLE, giving
            /// 5. SEPARATION is then 6, THERMAL_BREAK 7 and No_Porte 8, which makes No_Porte the
            /// largest value in the enum.
            /// </summary>
            OPEN_SPACE,
            SEPARATION,
            THERMAL_BREAK,
            No_Porte
        }


        /// <summary>
        /// These three lists start empty and are shared by every caller, because they are static.
        /// </summary>
        public static List<string> _Liste_Cmb_motif_Txt = new List<string>();
        public static List<Bitmap> _Liste_Cmb_motif_Bitmap = new List<Bitmap>();
        public static List<HatchStyle> _Liste_Cmb_motif_HatchStyle = new List<HatchStyle>();

        /// <summary>
        /// Null until some caller assigns an image.
        /// </summary>
        public static Bitmap _NouvelleImage;
        public static int _Echelle_Globale = 25;
        public static double _Echelle_specifique_Formes_Carrrez_Dessinnes_dans_le_plan = 53.0d;
        public static bool _Is_ClicDroit_Active = false;
        public static Color CouleurDeSelection_Des_Composants = Color.Purple;
        /// <summary>
        /// Null until a caller stores a triangulation here; readers must handle the null case.
        /// </summary>
        public static C_Triangulation TriangulationEnCours;


        /// <summary>
        /// Starts at Pas_de_filtrage (value 0). Being static, one filter setting applies to every
        /// reader in the process at once.
        /// </summary>
        public static C_Type_Filtrage_Plan Information_plan_Sous_partie_Pour_filtre = C_Type_Filtrage_Plan.Pas_de_filtrage;
        public static bool Information_plan_Sous_partie_Pour_filtre_element_trouve = false;

        /// <summary>
        /// Null until assigned.
        /// </summary>
        internal static FramePlans_Remplissage _FramePlans_Remplissage;

        /// <summary>
        /// The value 4 matches Portes_CoulissantesDouble and SLIDING_DOUBLE, the highest of the
        /// first five door kinds. OPEN_SPACE through No_Porte (5 to 8) lie above it. This field is
        /// a plain mutable int, not derived from the enum, so adding a door kind does not change
        /// it.
        /// </summary>
        public static int C_Type_de_portes_Valeur_Max = 4;
        public static string C_Type_Filtrage_Plan_Filtre = "";

        public static bool Mode_Conversion_remplissage = false;

        /// <summary>
        /// Autres is value 0, so it is the default when no column value has been set.
        /// </summary>
        internal enum DTGV_Calque_Composants_Colonne_Selectionnee
        {
            Autres,
            DTGV_Elements_Col_Supp,
            DTGV_Elements_Col_Editer,
            DTGV_Elements_Col_Visible,
        }

        /// <summary>
        /// Enregistrer_ImagesFromCalques_tr reads this mode to decide whether imported rooms are
        /// drawn. Mode_Forcer_surfaces always draws them. Mode_Auto draws them only when the plan's
        /// Preview_Displayed_Surfaces is true. Mode_Forcer_PAS_de_surfaces never draws them.
        /// </summary>
        internal enum Redessiner_Forcer_surfaces
        {
            Mode_Auto,
            Mode_Forcer_surfaces,
            Mode_Forcer_PAS_de_surfaces
        }

        #region Changement de nom des composants

        /// <summary>
        /// These are public mutable static strings, so changing one changes the value every later
        /// reader in the process sees.
        /// </summary>
        public static string Detrompeur_mot_sondage = "sondage_N°_";
        public static string Detrompeur_mot_materiaux = "Materiau_Echantillon_N°_";
        public static string Detrompeur_mot_prelevement = "Prelevement_Amiante_N°_";

        #endregion

        #region Fonctions globales
        [MethodImpl(MethodImplOptions.NoInlining)] public static bool IsDebugMode()
        {
            return true;
        }
        [MethodImpl(MethodImplOptions.NoInlining)] internal static Point Point_Middle_between_2_points(Point Point1, Point Point2)
        {
            return new Point();
        }
        [MethodImpl(MethodImplOptions.NoInlining)] public static bool Verifier_2_point_Discticts(List<Point> _Liste_de_points)
        {
            return true;
        }
        [MethodImpl(MethodImplOptions.NoInlining)] public static bool Verifier_Mode_LignesMurs(C__Sketch_Base_Shape Composant)
        {
            return true;
        }
        [MethodImpl(MethodImplOptions.NoInlining)] public static bool Verifier_Mode_MursExt_et_murs_simples_Pour_pieces_interieures(C__Sketch_Base_Shape Composant)
        {
            return true;
        }
        [MethodImpl(MethodImplOptions.NoInlining)] public static bool Verifier_Mode_OtherShapes_To_Be_Extruded(C__Sketch_Base_Shape Composant)
        {
            return true;
        }
        [MethodImpl(MethodImplOptions.NoInlining)] public static bool Verifier_Mode_FormesExtrudables(C__Sketch_Base_Shape Composant)
        {
            return true;
        }
        [MethodImpl(MethodImplOptions.NoInlining)] public static bool Verifier_FormeCotable(C__Sketch_Base_Shape Composant)
        {
            return true;
        }
        [MethodImpl(MethodImplOptions.NoInlining)] public static bool Verifier_Mode_Escaliers(C__Sketch_Base_Shape Composant)
        {
            return true;
        }
        [MethodImpl(MethodImplOptions.NoInlining)] public static bool Verifier_Mode_FormesLiables(C__Sketch_Base_Shape Composant)
        {
            return true;
        }
        [MethodImpl(MethodImplOptions.NoInlining)] public static bool Verifier_Mode_FormesDashPossible(C__Sketch_Base_Shape Composant)
        {
            return true;
        }
        [MethodImpl(MethodImplOptions.NoInlining)] public static bool Verifier_Mode_FormesPorte(C__Sketch_Base_Shape Composant)
        {
            return true;
        }
        [MethodImpl(MethodImplOptions.NoInlining)] public static bool Verifier_Mode_FormesFenetre(C__Sketch_Base_Shape Composant)
        {
            return true;
        }
        [MethodImpl(MethodImplOptions.NoInlining)] public static bool Verifier_Formes_a_un_suel_point(C__Sketch_Base_Shape Composant)
        {
            return true;
        }
        [MethodImpl(MethodImplOptions.NoInlining)] public static bool Verifier_Mode_FormesAncrables(C__Sketch_Base_Shape Composant)
        {
            return true;
        }
        /// <summary>
        /// Name of the image file of a layer (a layer is named after its survey).
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)] public static string Creer_NomFichierCalque(string _Nom_Prestation)
        {
            // The layer name gets ".png" appended unchanged, e.g. "RDC" gives "RDC.png".
            // Concatenating a null name yields just ".png". Enregistrer_ImagesFromCalques combines
            // this result with a folder to get each output path.
            return _Nom_Prestation + ".png";
        }
        [MethodImpl(MethodImplOptions.NoInlining)] public static string Creer_NomFichierCalque_invers(string _fichier)
        {
            return default(string);
        }
        [MethodImpl(MethodImplOptions.NoInlining)] public static bool Verifier_ComposantDessin(string _obj)
        {
            return true;
        }
        #endregion

        #region Simplification de figures de type depuis les lignes simples

        [MethodImpl(MethodImplOptions.NoInlining)] internal static void Transformer_trace_simple_en_croquis(C_Shape_Line_Pencil _Forme_a_traiter, ref List<C__Sketch_Base_Shape> _Liste_Composants, string _ClefComposant_Appartenance, C_Sketch_Properties __C_Sketch_Properties, bool NP_Aligner_sur_grille = false)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)] internal static List<List<Point>> Transformer_trace_simple_en_croquis_tr(List<Point> Liste_de_points, bool NP_Aligner_sur_grille, int _Sensibilite, double _ValeurZoom, int _Point_Origine_Plan)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)] internal static void Calcul_min_max_height(List<Point> _liste_des_polygones, ref int _min_x, ref int _min_y, ref int _max_x, ref int _max_y, ref int _height, ref int _width)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)] internal static Point Filtrage_Grille_aimentee(Point _pt, bool Mode_force2, int Intervalle_grille_pour_blocage2, C_Sketch_Properties __C_Sketch_Properties)
        {
            return new Point();
        }
        [MethodImpl(MethodImplOptions.NoInlining)] internal static Point Filtrage_Grille_aimentee(Point _pt, bool Mode_force2, int Intervalle_grille_pour_blocage2, double _ValeurZoom, int _Point_Origine_Plan)
        {
            return new Point();
        }


        #endregion
        #endregion
        #region Region : Gestionnaire de d'images

        //Creer les buffers

        private static Graphics temp__m_BufferGraphics = null;
        private static Image temp__temp_buffer = null;

        private static Image _temp_m_BufferBitmap = null;
        private static Graphics _temp_m_BufferGraphics = null;






        [MethodImpl(MethodImplOptions.NoInlining)] public static int CREP_Taille_Lettrage_Valeur(C_Sketch_Properties __C_Sketch_Properties)
        {
            return 0;
        }
        [MethodImpl(MethodImplOptions.NoInlining)] public static Graphics Transformation_m_BufferBitmap__to__m_BufferGraphics(ref Image __m_BufferBitmap, C_Sketch_Properties __C_Sketch_Properties, bool _clear_BufferBitmap, bool _clear_BufferGraphics, bool _avc_System_GC_Collect_Analyse = true)
        {
            return null;
        }
        [MethodImpl(MethodImplOptions.NoInlining)] public static void Remplir_Au_Point(Graphics g, Point _point, ref C_Sketch_Properties __C_Sketch_Properties, int _hatchStyle, Color _Couleur, Color _CouleurDeFond)
        {
            return;
        }

        #endregion
        #region Gestion_de_plans
        [MethodImpl(MethodImplOptions.NoInlining)] public static Ctrl_Image Charger_Plan(string _nom_theorique, ref C_Sketch_Program_Parameters __C_Sketch_Program_Parameters, string _Repertoire, vTabPage _vTabPage)
        {
            return default(Ctrl_Image);
        }
        [MethodImpl(MethodImplOptions.NoInlining)] static bool Rechercher_FichierVecXml(string nomVec, IEnumerable<string> lst)
        {
            return true;
        }
        [MethodImpl(MethodImplOptions.NoInlining)] public static Ctrl_Image Creer_NouveauPlan(ref C_Sketch_Program_Parameters Sketch_Program_Parameters, C_Sketch_Parameters_Creation _C_Plan_Parametre_creation, bool _Plan_personnalise, ref vTabPage _vTabPage)
        {
            return default(Ctrl_Image);
        }
        [MethodImpl(MethodImplOptions.NoInlining)] public static Ctrl_Image Ajouter_TabPage(ref C_Sketch_Program_Parameters Sketch_Program_Parameters, ref C_Sketch_Properties __C_Sketch_Properties, int NumeroPlan, vTabPage _vTabPage)
        {
            return default(Ctrl_Image);
        }
        [MethodImpl(MethodImplOptions.NoInlining)] public static void Actualiser_DTGV_Calque_Composants(ref C_Sketch_Program_Parameters __C_Sketch_Program_Parameters, C_Sketch_Properties __C_Sketch_Properties)
        {
            return;
        }

        [MethodImpl(MethodImplOptions.NoInlining)] public static string Filtrer_non_forme_dans_DTGV(C__Sketch_Base_Shape _Composant, int Max_lenght)
        {
            return default(string);
        }

        [MethodImpl(MethodImplOptions.NoInlining)] public static string Filtrer_non_forme_dans_DTGV_Texte(C__Sketch_Base_Shape _Composant)
        {
            return default(string);
        }
        [MethodImpl(MethodImplOptions.NoInlining)] public static bool Supprimer_Plan(C_Form_Drawing_Virtual_Shape V_Composant_Virtuel, string _clef_composant_du_plan, string _nom_du_plan)
        {
            return true;
        }
        [MethodImpl(MethodImplOptions.NoInlining)] public static vTabPage Rechercher_vTabPage_plan(vTabControl TabCtrl_Principal, string tab_desire_chemin_fichier_plan)
        {
            return default(vTabPage);
        }
        #endregion
        #region Gestion de composants
        [MethodImpl(MethodImplOptions.NoInlining)] public static void Ajouter_composant_a_la_liste_des_composants(ref List<C__Sketch_Base_Shape> _Liste_Composants, C__Sketch_Base_Shape _composant_a_ajouter, ref C__Sketch_Base_Shape _FormeReferente_Appartenance, C_Sketch_Properties __C_Sketch_Properties, C_Sketch_Program_Parameters _Plan_LogicielParametres)
        {
        }
        [MethodImpl(MethodImplOptions.NoInlining)] static void Ajouter_composant_a_la_liste_des_composants_tr(ref List<C__Sketch_Base_Shape> _Liste_Composants, C__Sketch_Base_Shape _composant_a_ajouter, string _Clef_Composant_apparenance)
        {

        }
        #endregion

        #region plan  : Importation
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static Ctrl_Image Importer_Plan(ref C_Sketch_Program_Parameters Sketch_Program_Parameters, string _plan_a_importer,
                                               string repertoire_de_travail_plan, bool Question_resize)
        {
            return default(Ctrl_Image);
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        static Ctrl_Image Importer_Plan_tr_Vec_VecXml(ref C_Sketch_Program_Parameters Sketch_Program_Parameters, string _plan_a_importer, string repertoire_de_travail_plan,
                                                vTabPage _vTabPage)
        {
            return default(Ctrl_Image);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        static Ctrl_Image Importer_Plan_tr_Image(ref C_Sketch_Program_Parameters Sketch_Program_Parameters, string _plan_a_importer, bool Question_resize)
        {
            return default(Ctrl_Image);
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        static Ctrl_Image Importer_Plan_tr_DXF_DWG(ref C_Sketch_Program_Parameters Sketch_Program_Parameters, string _plan_a_importer)
        {
            return default(Ctrl_Image);
        }
        #endregion

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Chargement_Plan__Liste_Icone_Plan(ref List<C_General_Plan_Images> _Liste_Icone_Plans_EnCoursChargement,
                                                             string fichier_a_importer)
        {
        }
        #region plan  : Chargement

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static Ctrl_Image Chargement_Plan_tr(string _nom_plan_local, ref C_Sketch_Program_Parameters __C_Sketch_Program_Parameters,
                                                    List<C_General_Plan_Images> _Liste_Icone_Plans_EnCoursChargement, vTabPage _vTabPage)
        {
            return default(Ctrl_Image);
        }


        [MethodImpl(MethodImplOptions.NoInlining)]
        static void Chargement_Plan_Vb6_tr(string fichier, ref string[,] Tbl, ref string Ligne1, ref string Ligne2, ref string NbElements,
                                           ref string _Str_EchelleImport, ref int Version_graphique, ref int _Int_EchelleImportGlobal)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static Ctrl_Image Chargement_Plan_Vb6(string fichier, ref C_Sketch_Program_Parameters __C_Sketch_Program_Parameters, List<C_General_Plan_Images> _Liste_Icone_Plans_EnCoursChargement, vTabPage _vTabPage)
        {
            return default(Ctrl_Image);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Ajouter_Image_Dans_BDD_Logiciel_Plan_SI_Necessaire(ref List<C_General_Plan_Images> _Liste_Icone_Logiciel_Plans, Bitmap _image,
                                                                                  bool _Is_Fond_de_carte)
        {
            return default(string);
        }


        [MethodImpl(MethodImplOptions.NoInlining)]
        static void Determiner_Calque(string NomFichier, C_Sketch_Properties __C_Sketch_Properties)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void AjouterEtSelectionner_Calque(string _NomCalque, C_Sketch_Properties __C_Sketch_Properties)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Ajouter_Calque(string _NomCalque, C_Sketch_Properties __C_Sketch_Properties)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        static void Ajout_Point_Fichier_Vec(string _v1, string _v2, string _Str_EchelleImport, int _Int_EchelleImportGlobal, ref Ctrl_Image _Ctrl_ImageActive)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        static int LargeurRayoncercle(string _V, int _Int_EchelleImportGlobal)
        {
            return 0;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static Ctrl_Image Chargement_Plan_Net(string _nom_fichier, ref C_Sketch_Program_Parameters __C_Sketch_Program_Parameters,
                                                    List<C_General_Plan_Images> _Liste_Icone_Plans_EnCoursChargement, vTabPage _vTabPage)
        {
            return default(Ctrl_Image);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static Bitmap Extraire_ImageDepuisListeImageBdd(List<C_General_Plan_Images> _Liste_Image, string _ClefComposant)
        {
            return default(Bitmap);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        static C__Sketch_Base_Shape Creer_Composant(string _Dessin_Type)
        {
            return default(C__Sketch_Base_Shape);
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        static List<Point> Creer_ListePoints(string _Str_point)
        {
            return default(List<Point>);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Charger_Plan_Net_Parsing(string _VecXML, ref C_Sketch_Properties _C_Sketch_Properties, bool cherger_composants_supprimes)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Charger_Plan_Net_Parsing_Composant(string composant, C_Sketch_Properties _C_Sketch_Properties, bool _Liste_supp)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static C__Sketch_Base_Shape Charger_Plan_Net_Parsing_Composant_tr(string composant, C_Sketch_Properties _C_Sketch_Properties, bool _Pour_Duplication)
        {
            return default(C__Sketch_Base_Shape);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Charger_Plan_ProprietesPlan_XML(ref C_Sketch_Properties __C_Sketch_Properties, bool _Plan_personnalise)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Charger_Plan_ParametresLogiciel_XML(string _FichierXMl, ref C_Sketch_Program_Parameters _logiciel_parametres)
        {
        }

        #endregion
        #region plan  : Sauvegarde

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Plan(Ctrl_Image _Ctrl_Image, string _Chemin, bool _SauvegarderIcone,
                                            bool _SauvegarderParamLogiciel, string Chemin_fichier_config,
                                            bool IS_Forcer_CARREZ, bool uniquement_xml)
        {
        }
        /// <summary>
        /// Saves each layer of the plan as an image in the folder _chemin. The Carrez surfaces
        /// (imported rooms) are drawn when IS_Forcer_CARREZ is set, else only when the plan shows them.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Enregistrer_ImagesFromCalques(string _chemin, ref Ctrl_Image __Ctrl_Image, bool IS_Forcer_CARREZ)
        {
            // This takes the plan's own layer list, not a copy, so the loop sees the layers as
            // they are at each step. An empty list writes no file.
            List<C_Sketch_Layer> calques = __Ctrl_Image.Sketch_Properties.Layers_List;
            // The loop goes by index because Enregistrer_ImagesFromCalques_tr takes the index and
            // reads the same list again. Layers are written in list order.
            for (int i = 0; i < calques.Count; i++)
            {
                // For example, folder "plans" and layer "RDC" give "plans\RDC.png" on Windows. Two
                // layers with the same name map to the same path, so both write to one file. The
                // bool becomes one of only two modes: true gives Mode_Forcer_surfaces, false gives
                // Mode_Auto. Mode_Forcer_PAS_de_surfaces is never passed from here.
                Enregistrer_ImagesFromCalques_tr(System.IO.Path.Combine(_chemin, Creer_NomFichierCalque(calques[i].Name_Value)), i, ref __Ctrl_Image,
                                                 IS_Forcer_CARREZ ? Redessiner_Forcer_surfaces.Mode_Forcer_surfaces : Redessiner_Forcer_surfaces.Mode_Auto);
            }
        }
        /// <summary>
        /// Draws the shapes of one layer, hidden or not, on an image of the plan's size and
        /// background, and saves it as PNG.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        static void Enregistrer_ImagesFromCalques_tr(string _chemin_fichier, int _index_Liste_Calques, ref Ctrl_Image __Ctrl_Image,
                                             Redessiner_Forcer_surfaces _Redessiner_Forcer_surfaces)
        {
            // The properties and parameters are copied into locals because Draw_Shape takes them
            // by ref, and a property of __Ctrl_Image cannot be passed by ref directly.
            C_Sketch_Properties proprietes = __Ctrl_Image.Sketch_Properties;
            C_Sketch_Program_Parameters parametres = __Ctrl_Image.Sketch_Program_Parameters;
            // This indexes the list directly, so the index must be within Layers_List. An index
            // outside it throws ArgumentOutOfRangeException before any file is written.
            C_Sketch_Layer calque = proprietes.Layers_List[_index_Liste_Calques];
            // The mode is resolved to one bool before drawing. Mode_Forcer_surfaces gives true.
            // Mode_Auto copies the plan's Preview_Displayed_Surfaces. Mode_Forcer_PAS_de_surfaces
            // gives false, since neither branch of the condition matches it.
            bool surfaces = _Redessiner_Forcer_surfaces == Redessiner_Forcer_surfaces.Mode_Forcer_surfaces ||
                            (_Redessiner_Forcer_surfaces == Redessiner_Forcer_surfaces.Mode_Auto && proprietes.Preview_Displayed_Surfaces);

            // The blank image takes its size, background colour and resolutions from the plan
            // properties at call time. The nested using blocks dispose the Graphics first and then
            // the image, even when drawing or saving throws.
            using (Image image = proprietes.CreateEmptyImage(proprietes.Largeur_Bitmap, proprietes.Hauteur_Bitmap, proprietes.c_Sketch_Couleur_Fond,
                                                             proprietes.ResolutionHoriz, proprietes.ResolutionVert))
            using (Graphics g = Graphics.FromImage(image))
            {
                // No visibility check is made here, so hidden layers are drawn like visible ones.
                // Shapes are drawn in list order, so later shapes paint over earlier ones.
                foreach (C__Sketch_Base_Shape forme in calque.Lst_Shapes)
                {
                    // This check only skips C_Shape_Imported_Room shapes, and only when surfaces
                    // is false. All other shape types are always drawn.
                    if (forme is C_Shape_Imported_Room && !surfaces)
                        continue;
                    // Each shape gets the layer's name and the local copies of properties and
                    // parameters. If a shape throws, no file is written for this layer, and the
                    // exception also stops Enregistrer_ImagesFromCalques before the later layers.
                    forme.Draw_Shape(g, ref proprietes, ref parametres, calque.Name_Value, true);
                }
                // Saving happens after every shape is drawn and while the Graphics is still alive.
                // The format is forced to PNG whatever the path's extension, which matches the
                // ".png" name the caller builds.
                image.Save(_chemin_fichier, System.Drawing.Imaging.ImageFormat.Png);
            }
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_PlanProprietes_XML(C_Sketch_Properties __C_Sketch_Properties, string Chemin_fichier_config)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_LogicielParametres_XML(C_Sketch_Program_Parameters _logiciel_parametres, string Chemin_fichier_config)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static List<C_General_Plan_Images> Ajout_PLan_Base_Images_liste_image_BD_Plan(C_Sketch_Properties __C_Sketch_Properties)
        {
            return default(List<C_General_Plan_Images>);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static List<C_General_Plan_Images> Ajout_PLan_Base_Images_liste_image_BD_Plan_tr(C_Shape_Image_Sketch _f_img, List<C_General_Plan_Images> _liste_image_BD_Plan)
        {
            return default(List<C_General_Plan_Images>);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_PLan_Net_VecXml(C_Sketch_Properties __C_Sketch_Properties, string _Chemin)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Sauvegarder_PLan_Net_VecXml_Tr(C_Sketch_Properties __C_Sketch_Properties)
        {
            return default(string);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static string Sauvegarder_PLan_Net_VecXml_Tr_TraitementForme(C__Sketch_Base_Shape _forme, ref List<C_General_Plan_Images> _liste_image_BD_Plan)
        {
            return default(string);
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Extraire_ClefComposantDepuisListeImageBdd(ref List<C_General_Plan_Images> _Liste_Image, Bitmap _image)
        {
            return default(string);
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        static string XML_Liste_Points(C__Sketch_Base_Shape _forme)
        {
            return default(string);
        }

        #endregion
        #region Motifs
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static HatchStyle Liste_Cmb_motif_HatchStyle(int index)
        {
            return default(HatchStyle);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Remplir_Cmb_motif(ComboBox Cmb_Motifs)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static Brush Creer_Pinceau(int _hatchStyle, Color Couleur, Color _CouleurDeFond)
        {
            return default(Brush);
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        static void Definir_Cmb_motif()
        {
        }
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static int Conversion_MotifHatchStyle_ToInt(HatchStyle _motif)
        {
            return 0;
        }
        #endregion
    }
}

namespace Torlavo.Logiciel_Dessin
{
    /// <summary>
    /// A static-only class with no fields, so it holds no state between calls.
    /// </summary>
    internal class C_ComposantBase_TORLAVO
    {
        #region Region : procedures publiques
        [MethodImpl(MethodImplOptions.NoInlining)] public static C__Sketch_Base_Shape TraiterComposant_elementaire(
                                                                        C_Plan_Structure_Composant_Elementaire _Composant_Elementaire,
                                                                        ref List<C_General_Plan_Images> _Lst_Images_BD_Rep_Plan)
        {
            return default(C__Sketch_Base_Shape);
        }
        [MethodImpl(MethodImplOptions.NoInlining)] static C__Sketch_Base_Shape TraiterComposant_elementaire_tr_Application_obligatoires(C__Sketch_Base_Shape _Composant)
        {
            return default(C__Sketch_Base_Shape);
        }

        #endregion
    }
}
