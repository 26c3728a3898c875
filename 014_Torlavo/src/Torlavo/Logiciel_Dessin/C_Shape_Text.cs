/*
 * Declares a sketch shape derived from C__Sketch_Base_Shape that carries text-layout flags, a list
 * of WinForms controls, a module key, lettering and measure flags, detail text and a computed
 * colour. Its string helpers count substrings and strip or rewrite surface and asbestos-related
 * parts of a text. Several of them return extra pieces through ref parameters, so one call yields
 * the cleaned text plus the removed fragments. Is_A_Tracer decides from a layer name whether the
 * text is drawn. The usual base-class hooks cover editing and hit-testing.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using WW.Cad.Drawing;
using WW.Cad.Drawing.GDI;
using WW.Cad.Model;
using WW.Cad.Model.Entities;
using WW.Cad.Model.Tables;
using WW.Math;
using System.Drawing.Imaging;
using static Torlavo.Virtualisation.V_Projet.xxV_Donnees;
using DraviRen.Scene.Elements;

namespace Torlavo.Logiciel_Dessin
{
    internal class C_Shape_Text : C__Sketch_Base_Shape
    {
        // DEBUG_CONSOLE!
        //parametres du composant

        private List<Control> _Controls;
        /// <summary>
        /// These two public bool fields start as false, so new text is neither auto-positioned nor
        /// vertical until a caller sets them.
        /// </summary>
        public bool ISTxtPosition_Auto;

        public bool ISTxtVertical;

        /// <summary>
        /// This keeps a reference to a sketch properties object, so changes made elsewhere to that
        /// same object are seen here.
        /// </summary>
        private C_Sketch_Properties _C_Sketch_Properties;

        // PROP_FOR_Torlavo
        public string KeyComponent_module;

        /// <summary>
        /// Both flags are public and start false; they are independent fields, so nothing shown
        /// stops both being true at once.
        /// </summary>
        public bool IS_CREP_Lettering;
        public bool IS_CREP_Measure;
        public string Detail_Txt_To_Set;

        /// <summary>
        /// Color is a struct whose default value is Color.Empty, so a computed colour that has
        /// never been set compares equal to Color.Empty.
        /// </summary>
        public Color Couleur_Calculee;

        // FC001
        // DFE
        #region Définition du constructeur de la forme 'Texte'
        public C_Shape_Text(C__Sketch_Base_Shape_Parameters __Parametres_Defaut_Composants)
        {
        }
        #endregion

        // DEBUG_CONSOLE

        #region Fonction pour dessiner Texte
        public override void Draw_Shape(Graphics g, ref C_Sketch_Properties __C_Sketch_Properties, ref C_Sketch_Program_Parameters __C_Sketch_Program_Parameters, string _Nom_Calque_A_Tracer, bool _SauvegardeImage = false, bool _Mettre_en_relief_si_selectionne = false)
        {
        }
        #endregion
        #region Calcule du nombre d'Ocurences de caractere dans chaines
		public int NbOccurences(string _string, string _caractere, int RC = 1)
		{
			// The RC argument is optional with a default of 1, so callers that pass only the text
			// and the searched substring get that default.
			return default(int);
		}
        #endregion
        #region Suppression de la partie Surface
        private string Replace_Surface_Part(string _txt_a_traiter, ref string _txt_surfaces, bool _NP_afficher_Surface)
        {
            // The surface text is a ref parameter, so a single call returns the remaining text and
            // also hands back the surface part through _txt_surfaces.
            return default(string);
        }
        #endregion
        #region Suppression des references de l'amiante
        private string Replace_Asbestos_Part(string _txt_a_traiter, ref string _txt_commentaires, ref string _txt_resultat, bool _NP_afficher_Surface, ref int _Resultat_composant_amiante)
        {
            // One call produces several results: the returned text, the comments and result
            // strings through ref, and an integer code in _Resultat_composant_amiante.
            return default(string);
        }
        #endregion
        #region Suppression des references de l'amiante // 2 Dans le cas des prélèvements. 
        private string Replace_Asbestos_Sample_Part(string _txt_a_traiter, ref string _txt_commentaires, ref string _txt_resultat, bool _NP_afficher_Surface, ref int _Resultat_composant_amiante)
        {
            // This has the same parameter layout as Replace_Asbestos_Part, so callers can pick
            // either routine with identical arguments.
            return default(string);
        }
        #endregion

        #region ,
        public bool Is_A_Tracer(string _Nom_Calque_A_Tracer)
        {
            // The decision rests only on the layer name passed in, so the same text can be drawn
            // on some layers and skipped on others.
            return default(bool);
        }
        #endregion
        #region Fonction: Replace les marqueurs pour les données amiantes
        private string Replace_Asbestos_DATA(string _txt_original, Torlavo.Virtualisation.C_Z_Amiante_Element_Diagnostic _materiaux, Torlavo.Virtualisation.C_Z_Amiante_prelevement _prelevement)
        {
            // Both data objects are reference types, so either may be passed as null by the
            // caller.
            return default(string);
        }
        #endregion

        // PARTIE 3.2: FONCTION D'EDITION:
        #region Fonctions qui modifient la forme'Ligne'
        #region Déplacer la forme
        public override void Drag_Shape(Point Pt)
        {
        }

        #endregion
        #region Redimensionner la forme
        public override void Resize_Shape(Point Pt, bool _Is_SelectionParSurvol)
        {
        }
        #endregion
        #region Zone de dimensionnement
        public override void Update_Sketch_Dimension_Zone()
        {

        }
        #endregion

        #endregion
        #region Fonctions tests du'Ligne'

        // PARTIE 3.3: FONCTION DE CREATION:
        #region Ajouter le nouveau point
        public override bool Add_Point_Permanent(ref Point pt)
        {
            return default(bool);
        }
        #endregion

        #region Ajouter point temporaire
        public override void Add_Point_Temporal(Point pt)
        {
        }
        #endregion

        // PARTIE 3.4: TEST CURSEUR DU POINTEUR DANS LA FORME
        #region Tester le curseur dans la forme
        public override bool Test_Cursor_In_Shape(Point pt, int marge_autorisee, ref List<Point> _list_point_correspondants)
        {
            // Inside this checked block, integer overflow while comparing the cursor with the text
            // bounds throws OverflowException instead of wrapping.
            checked
            {
				return default(bool);
            }
        }
        #endregion
        #endregion
    }
}
