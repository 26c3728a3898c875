/*
 * Models one drawable sketch shape: key and owner key, points and bounding box, drawing style with
 * a percentage alpha, text settings and edit flags. The colour methods find a parent or child by
 * matching Shape_Key against Shape_Key_Owner across the sketch's shape list, use stored staircase
 * parameters for staircases, and take alpha from Alfa_Value through AlfaValue_255.
 * Apply_Style_From_Parameters and Extract_Styles copy style to and from a parameters object.
 * Calculate_MinMax_Coordinates turns Points into the bounds read by
 * Test_Cursor_Between_Min_Max_Points, so it must run again after the points change. Virtual
 * members are empty defaults for subclasses, and the other helpers draw frame parts, doors and
 * point markers.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;


namespace Torlavo.Logiciel_Dessin
{
    partial class C__Sketch_Base_Shape
    {
        #region "Déclaration de variables publique temporaire"

        public int Point_Last_Dragg_X = 0;
        public int Point_Last_Dragg_Y = 0;

        public int Point_Last_Dragg_Point_X = 0;
        public int Point_Last_Dragg_Point_Y = 0;
        #endregion


        #region "Variables diverses"
        /// <summary>
        /// Identity of the shape: GetChildShape looks for shapes whose owner key equals it, and the
        /// staircase colour cases compare it with keys built from the owner key.
        /// </summary>
        private string _Shape_Key;
        /// <summary>
        /// Holds the Shape_Key of the parent shape; GetParentShape searches for that key, and a
        /// null value matches only a shape whose own key is null.
        /// </summary>
        private string _Shape_Key_Owner; // Si ça appartient à une forme complexe
        /// <summary>
        /// The four bounds are written together by Calculate_MinMax_Coordinates and read by
        /// Test_Cursor_Between_Min_Max_Points; setting one through its property leaves the others,
        /// Width and Height unchanged.
        /// </summary>
        private int _X_Min; // Coordonné minimale en X
        private int _X_Max; // Coordonné maximale en X
        private int _Y_Min; // Coordonné minimale en Y
        private int _Y_Max; // Coordonné maximale en Y
        private int _Index;
        /// <summary>
        /// Height and Width are max minus min, with no +1: points at Y 2 and Y 8 give Height 6, and
        /// a single point gives 0 for both.
        /// </summary>
        private int _Height; // Hauteur
        private int _Width; // Largeur

        private Pen _Pen_Value;
        private System.Drawing.Rectangle _Rectangle_Value;
        private Brush _Brush_Style;
        private DashStyle _DashStyle;
        /// <summary>
        /// Kept as an int and cast to and from the HatchStyle enum in Apply_Style_From_Parameters
        /// and Extract_Styles, so the stored number must be a valid enum member.
        /// </summary>
        private int _HatchStyle;

        /// <summary>
        /// A percentage, not a byte: AlfaValue_255 multiplies it by 2.55, so only 0 to 100 gives an
        /// alpha that Color.FromArgb accepts; 101 already gives 258, and Color.FromArgb throws an
        /// ArgumentException.
        /// </summary>
        private int _Alfa_Value;
        private Color _Color_Background_Color;
        private Color _Color_Foreground_Color;
        /// <summary>
        /// Compared by Shape_Is_Of_Type with exact string equality, so the case and spelling must
        /// match the shape name constants.
        /// </summary>
        private string _Shape_Type_Name;
        private int _Thickness_Line_Value;
        private string _Text_Value; // Valeur du texte à afficher de la forme texte (et rien d'autre !)
        private double _Text_Size_Value; // Valeur de la taille du texte
        private Font _Text_Font_Family; // Famille de la police du texte
        private bool _Text_Bold_Value; // Valeur du mode gras du texte
        private bool _Text_Italic_Value; // Valeur du mode italique du texte
        private bool _Text_Underline_Value; // Valeur du mode souligné du texte




        private bool _Is_Selected;
        /// <summary>
        /// Mode_ReSize_Activated, Mode_Dragg_Activated and Is_Visible are passed into the
        /// parameters built by Extract_Styles; the drag-point flag and selection are not.
        /// </summary>
        private bool _Mode_ReSize_Activated;
        private bool _Mode_Dragg_Activated;
        private bool _Mode_Dragg_Point_Activated;
        private bool _Is_Visible;
        private bool _Is_Automatic_Shape; // Si true, le moteur du dessin construit la forme lui-meme, en se basant sur les composants de la forme

        /// <summary>
        /// Starts as an empty list, so code can add to it or iterate it at once; it becomes null
        /// only if null is passed to the setter.
        /// </summary>
        private List<C_Plan_Structure_Composant_Elementaire> _SubShape3D_List = new List<C_Plan_Structure_Composant_Elementaire>(); // Liste de composants élémentaires qui permettront la construction des extrusions.


        /// <summary>
        /// Has no initializer and stays null until Points is set; Calculate_MinMax_Coordinates
        /// returns early on null or empty.
        /// </summary>
        private List<Point> _Points_List; // Liste de points permettant de positionner l'objet
        private List<C_Shape_Line_Test> _Points_Construction_List; // Liste de lignes de construction temporelle permettant d'obtenir les points qui serviront ensuite à placer l'objet

        /// <summary>
        /// There are five flags, one for each point index from 0 to 4, and each has its own
        /// Point_Is_Real_n property.
        /// </summary>
        private bool _Point_Is_Real_0;
        private bool _Point_Is_Real_1;
        private bool _Point_Is_Real_2; // On sait si le point 2 (ou 3) est réel ou si il sert juste d'élément de construction jusqu'au prochain clic
        private bool _Point_Is_Real_3;
        private bool _Point_Is_Real_4;
        private bool _Is_Finished; // Cette valeur TRUE n'est autorisée qu'une fois pour la forme en cours de création (Polylingne). 
        #endregion

        #region "Objets"
        /// <summary>
        /// Apply_Style_From_Parameters copies this link from the parameters, and Extract_Styles
        /// passes it back, so it survives a round trip of the style.
        /// </summary>
        public C_Sketch_Properties ReadOnly_SketchProperties; // Réference pour pouvoir retrouver le composant maitre à partir du composant courant.
        #endregion


        #region "Déclaration des variables de la classe"


        private Brush temp_brush;
        #endregion

        #region "Déclaration des couleurs du dessin"
        public string Shape_Key
        {
            get { return _Shape_Key; }
            set { _Shape_Key = value; }
        }
        public string Shape_Key_Owner
        {
            get { return _Shape_Key_Owner; }
            set { _Shape_Key_Owner = value; }
        }
        public int X_Min
        {
            get { return _X_Min; }
            set { _X_Min = value; }
        }
        public int X_Max
        {
            get { return _X_Max; }
            set { _X_Max = value; }
        }
        public int Y_Min
        {
            get { return _Y_Min; }
            set { _Y_Min = value; }
        }
        public int Y_Max
        {
            get { return _Y_Max; }
            set { _Y_Max = value; }
        }

        public int Height
        {
            get { return _Height; }
            set { _Height = value; }
        }

        public int Width
        {
            get { return _Width; }
            set { _Width = value; }
        }

        /// <summary>
        /// Returns the list itself, so a caller that adds or moves points changes the shape;
        /// Calculate_MinMax_Coordinates must then be called again to refresh the bounds.
        /// </summary>
        public List<Point> Points
        {
            get { return _Points_List; }
            set { _Points_List = value; }
        }

        /// <summary>
        /// DrawDoor_From_Hinge_To_Edge reads this pen's width for the hinge dot, and
        /// Create_Door_Extreme_Points draws with it, so it must be set before either one is called.
        /// </summary>
        public Pen Pen_Value
        {
            get { return _Pen_Value; }
            set { _Pen_Value = value; }
        }

        public System.Drawing.Rectangle Rectangle_Value
        {
            get { return _Rectangle_Value; }
            set { _Rectangle_Value = value; }
        }

        /// <summary>
        /// Apply_Style_From_Parameters replaces a HatchBrush stored here with a new one coloured
        /// from this shape's background and alpha.
        /// </summary>
        public Brush Brush_Style
        {
            get { return _Brush_Style; }
            set { _Brush_Style = value; }
        }

        public DashStyle DashStyle
        {
            get { return _DashStyle; }
            set { _DashStyle = value; }
        }

        public int HatchStyle
        {
            get { return _HatchStyle; }
            set { _HatchStyle = value; }
        }

        public Color Color_Background_Color
        {
            get { return _Color_Background_Color; }
            set { _Color_Background_Color = value; }
        }

        #endregion

        #region "Méthodes diverses d'accès aux propriétés de l'objet"


        /// <summary>
        /// Uses ordinal, case-sensitive string equality: a type name of "Arc" does not match "arc",
        /// and a null name matches only a null argument.
        /// </summary>
        public bool Shape_Is_Of_Type(string pString)
        {
            return (this.Shape_Type_Name == pString);
        }

        /// <summary>
        /// Scans the whole shape list in order and returns the first shape whose owner key equals
        /// this shape's key, or null if none does; with a null Shape_Key, any shape with no owner
        /// matches.
        /// </summary>
        internal C__Sketch_Base_Shape GetChildShape(C_Sketch_Properties pSketchProperties)
        {
            C__Sketch_Base_Shape retShape = null;
            foreach (C__Sketch_Base_Shape currShape in pSketchProperties.Shape_List.Shape_List)
            {
                if (currShape.Shape_Key_Owner == this.Shape_Key)
                {
                    retShape = currShape;
                    break;
                }
            }
            return retShape;
        }

        /// <summary>
        /// Opposite of GetChildShape: returns the first shape whose key equals this shape's owner
        /// key, or null when none matches.
        /// </summary>
        internal C__Sketch_Base_Shape GetParentShape(C_Sketch_Properties pSketchProperties)
        {
            C__Sketch_Base_Shape retShape = null;
            foreach (C__Sketch_Base_Shape currShape in pSketchProperties.Shape_List.Shape_List)
            {
                if (currShape.Shape_Key == this.Shape_Key_Owner)
                {
                    retShape = currShape;
                    break;
                }
            }
            return retShape;
        }
        /// <summary>
        /// Works out the outline colour with the shape's Alfa_Value, a percentage, scaled to a
        /// 0..255 alpha.
        /// </summary>
        public Color Couleur_pour_dessiner(string __ClefComposant_Appartenance, C_Sketch_Properties __C_Sketch_Properties, bool Use_master_component = false)
        {
            // The method has four exits. Case 1 gives the parent's colour, case 2 covers every
            // shape except a staircase under the owner key "Lignes", case 3 uses the stored
            // staircase parameters, and case 4 is the fallback.
            C__Sketch_Base_Shape Shape = this;
            Color retColor = Shape.Color_Background_Color;
            // This value is subtracted from each of R, G and B before the colour is rebuilt; at 0
            // the channels pass through unchanged.
            int shadowVal = 0;
            // Alfa_Value is scaled by 2.55, as in ColorWithDefAlfaValue: 100 gives alpha 255.
            int contourAlfa = Shape.AlfaValue_255();

            if (__C_Sketch_Properties.PIECES_Calque != null)
                if (!__C_Sketch_Properties.PIECES_Calque.CalqueFait_monter_en_premier_plan)
                    shadowVal = 0;

            // Case 1 : composant master and "use_master_composant" flag is true
            if (Use_master_component)
            {

                // Only the RGB comes from the parent; the alpha is still this shape's own. With no
                // parent, this shape's background is used, so Alfa_Value 100 on a red background
                // gives ARGB (255,255,0,0).
                C__Sketch_Base_Shape OItem_Group = this.GetParentShape(__C_Sketch_Properties);
                if (OItem_Group != null)
                    retColor = OItem_Group.Color_Background_Color;

                retColor = Color.FromArgb(contourAlfa, retColor.R - shadowVal, retColor.G - shadowVal, retColor.B - shadowVal);
                return retColor;
            }
            //
            // Case 2 : simple shapes
            else
                if (!Shape.Shape_Is_Of_Type(C__Sketch_Base_Shape_Names.Forme_Escalier) || // not staircase 
                    !(__ClefComposant_Appartenance == "Lignes")) // or staircase line
            {
                // The condition above sends every shape here unless it is a staircase and the
                // owner key is exactly "Lignes"; a staircase with any other owner key also takes
                // this branch.
                retColor = Shape.Color_Background_Color;
                retColor = Color.FromArgb(contourAlfa, retColor.R - shadowVal, retColor.G - shadowVal, retColor.B - shadowVal);
                return retColor;
            }

            // Case 3 : staircase
            C__Sketch_Base_Shape_Parameters OParametreEscalier;


            // The lookup key joins the owner key, the staircase type name, "_", the default
            // parameter name and the active sketch's current mode; the next line rebuilds the same
            // string, so the two must stay identical.
            if (__C_Sketch_Properties.ContainsKey(__ClefComposant_Appartenance + C__Sketch_Base_Shape_Names.Forme_Escalier + "_" + C__Sketch_Base_Shape_Names.design_default_parameter + Torlavo.O_SketchManager.ActiveSketch.SketchModeActuel.ToString()))
            {
                OParametreEscalier = (C__Sketch_Base_Shape_Parameters)__C_Sketch_Properties.Item(__ClefComposant_Appartenance + C__Sketch_Base_Shape_Names.Forme_Escalier + "_" + C__Sketch_Base_Shape_Names.design_default_parameter + Torlavo.O_SketchManager.ActiveSketch.SketchModeActuel.ToString());
                retColor = OParametreEscalier.Color_Background_Color;
                // Case 3 runs only with the owner key "Lignes", and
                // ShapeChoice.Polyline.ToString() gives the member name "Polyline", so these tests
                // compare the key with "LignesPolyline_contremarche" and "LignesPolyline_marche";
                // any other key keeps the parameters' background colour.
                if (Shape.Shape_Key == __ClefComposant_Appartenance + C__Sketch_Shape_Names.ShapeChoice.Polyline.ToString() + "_contremarche")
                    retColor = OParametreEscalier.ContreMarcheColor;
                if (Shape.Shape_Key == __ClefComposant_Appartenance + C__Sketch_Shape_Names.ShapeChoice.Polyline.ToString() + "_marche")
                    retColor = OParametreEscalier.MarcheColor;
                retColor = Color.FromArgb(contourAlfa, retColor.R - shadowVal, retColor.G - shadowVal, retColor.B - shadowVal);
                return retColor;
            }
            //
            // Case 4 : other staircase elements
            retColor = Shape.Color_Background_Color;
            retColor = Color.FromArgb(contourAlfa, retColor.R - shadowVal, retColor.G - shadowVal, retColor.B - shadowVal);
            return retColor;
        }

        /// <summary>
        /// Fill-colour counterpart of Couleur_pour_dessiner, with three differences: case 1 takes
        /// its colour from the first child (GetChildShape), not from the parent; case 3 covers
        /// every staircase whatever the owner key; and the staircase-parameter branch does not
        /// subtract shadowVal.
        /// </summary>
        public Color CouleurDeFond_pour_dessiner(string __ClefComposant_Appartenance, C_Sketch_Properties __C_Sketch_Properties, bool Use_master_component = false)
        {
            C__Sketch_Base_Shape Shape = this;
            Color retColor = Shape.Color_Background_Color;
            int shadowVal = 0;

            if (__C_Sketch_Properties.PIECES_Calque != null)
                if (!__C_Sketch_Properties.PIECES_Calque.CalqueFait_monter_en_premier_plan)
                    shadowVal = 0;


            // Case 1 : composant master and "use_master_composant" flag is true
            if (Use_master_component)
            {

                // The first shape owned by this one gives the RGB; if no shape names this key as
                // its owner, this shape's own background is kept.
                C__Sketch_Base_Shape OItem_Group = this.GetChildShape(__C_Sketch_Properties);
                if (OItem_Group != null)
                    retColor = OItem_Group.Color_Background_Color;

                retColor = Color.FromArgb(Shape.AlfaValue_255(), retColor.R - shadowVal, retColor.G - shadowVal, retColor.B - shadowVal);
                return retColor;
            }
            //
            // Case 2 : simple shapes
            if (!Shape.Shape_Is_Of_Type(C__Sketch_Base_Shape_Names.Forme_Escalier)) // not staircase 
            {
                retColor = Shape.Color_Background_Color;
                retColor = Color.FromArgb(Shape.AlfaValue_255(), retColor.R - shadowVal, retColor.G - shadowVal, retColor.B - shadowVal);
                return retColor;
            }
            //
            // Case 3 : staircase
            C__Sketch_Base_Shape_Parameters OParametreEscalier;


            // Same composite key as in Couleur_pour_dessiner; if it is missing, the else branch
            // below uses the shape's own background.
            if (__C_Sketch_Properties.ContainsKey(__ClefComposant_Appartenance + C__Sketch_Base_Shape_Names.Forme_Escalier + "_" + C__Sketch_Base_Shape_Names.design_default_parameter + Torlavo.O_SketchManager.ActiveSketch.SketchModeActuel.ToString()))
            {
                OParametreEscalier = (C__Sketch_Base_Shape_Parameters)__C_Sketch_Properties.Item(__ClefComposant_Appartenance + C__Sketch_Base_Shape_Names.Forme_Escalier + "_" + C__Sketch_Base_Shape_Names.design_default_parameter + Torlavo.O_SketchManager.ActiveSketch.SketchModeActuel.ToString());
                retColor = OParametreEscalier.Color_Background_Color;
                if (Shape.Shape_Key == __ClefComposant_Appartenance + C__Sketch_Shape_Names.ShapeChoice.Polyline.ToString() + "_contremarche")
                    retColor = OParametreEscalier.ContreMarcheColor;
                if (Shape.Shape_Key == __ClefComposant_Appartenance + C__Sketch_Shape_Names.ShapeChoice.Polyline.ToString() + "_marche")
                    retColor = OParametreEscalier.MarcheColor;
                // Unlike the other branches, the RGB is rebuilt here without subtracting
                // shadowVal; only the alpha is replaced.
                retColor = Color.FromArgb(Shape.AlfaValue_255(), retColor.R, retColor.G, retColor.B);

            } else
            {
                // Case 4 : other staircase elements
                retColor = Shape.Color_Background_Color;
                retColor = Color.FromArgb(Shape.AlfaValue_255(), retColor.R - shadowVal, retColor.G - shadowVal, retColor.B - shadowVal);
            }
           

            // The staircase cases end here with a single return, while cases 1 and 2 return early.
            return retColor;
        }
        #endregion

        #region "Déclaration des données concernt le rendu couleur"

        public int Alfa_Value
        {
            get { return _Alfa_Value; }
            set { _Alfa_Value = value; }
        }

        /// <summary>
        /// Convert.ToInt32 rounds to the nearest integer: 100 gives 255 and 40 gives 102. The
        /// result is only a valid alpha for inputs from 0 to 100.
        /// </summary>
        internal int AlfaValue_255()
        {
            return Convert.ToInt32((double)(Convert.ToDouble(this.Alfa_Value) * 2.55));
        }

        public Color Color_Foreground_Color
        {
            get { return _Color_Foreground_Color; }
            set { _Color_Foreground_Color = value; }
        }

        public int Thickness_Line_Value
        {
            get { return _Thickness_Line_Value; }
            set { _Thickness_Line_Value = value; }
        }

        public List<C_Shape_Line_Test> Points_Construction_List
        {
            get { return _Points_Construction_List; }
            set { _Points_Construction_List = value; }
        }

        public List<C_Plan_Structure_Composant_Elementaire> SubShape3D_List
        {
            get { return _SubShape3D_List; }
            set { _SubShape3D_List = value; }
        }

        public string Text_Value
        {
            get { return _Text_Value; }
            set { _Text_Value = value; }
        }

        public double Text_Size_Value
        {
            get { return _Text_Size_Value; }
            set { _Text_Size_Value = value; }
        }

        public Font Text_Font_Family
        {
            get { return _Text_Font_Family; }
            set { _Text_Font_Family = value; }
        }

        public bool Text_Bold_Value
        {
            get { return _Text_Bold_Value; }
            set { _Text_Bold_Value = value; }
        }

        public bool Text_Underline_Value
        {
            get { return _Text_Underline_Value; }
            set { _Text_Underline_Value = value; }
        }

        public bool Text_Italic_Value
        {
            get { return _Text_Italic_Value; }
            set { _Text_Italic_Value = value; }
        }


        public bool Is_Selected
        {
            get { return _Is_Selected; }
            set { _Is_Selected = value; }
        }

        public bool Mode_ReSize_Activated
        {
            get { return _Mode_ReSize_Activated; }
            set { _Mode_ReSize_Activated = value; }
        }

        public bool Mode_Dragg_Activated
        {
            get { return _Mode_Dragg_Activated; }
            set { _Mode_Dragg_Activated = value; }
        }

        public bool Mode_Dragg_Point_Activated
        {
            get { return _Mode_Dragg_Point_Activated; }
            set { _Mode_Dragg_Point_Activated = value; }
        }

        public bool  Is_Finished
        {
            get { return _Is_Finished; }
            set { _Is_Finished = value; }
        }

        public bool Is_Visible
        {
            get { return _Is_Visible; }
            set { _Is_Visible = value; }
        }


        public bool Point_Is_Real_1
        {
            get { return _Point_Is_Real_1; }
            set { _Point_Is_Real_1 = value; }
        }

        public bool Point_Is_Real_2
        {
            get { return _Point_Is_Real_2; }
            set { _Point_Is_Real_2 = value; }
        }

        public bool Point_Is_Real_3
        {
            get { return _Point_Is_Real_3; }
            set { _Point_Is_Real_3 = value; }
        }

        public bool Point_Is_Real_4
        {
            get { return _Point_Is_Real_4; }
            set { _Point_Is_Real_4 = value; }
        }

        public bool Point_Is_Real_0
        {
            get { return _Point_Is_Real_0; }
            set { _Point_Is_Real_0 = value; }
        }

        public string Shape_Type_Name
        {
            get { return _Shape_Type_Name; }
            set { _Shape_Type_Name = value; }
        }

        #endregion

        #region "Méthodes générales"

        /// <summary>
        /// Dessin une forme
        /// </summary>
        public virtual void Draw_Shape(System.Drawing.Graphics g, ref C_Sketch_Properties __C_Sketch_Properties, ref C_Sketch_Program_Parameters __C_Sketch_Program_Parameters,    string _Nom_Calque_A_Tracer,  bool _SauvegardeImage= false,bool _Mettre_en_relief_si_selectionne = false)
        {
        }
        /// <summary>
        /// Actualiser la zone dessin
        /// </summary>
        public virtual void Update_Sketch_Dimension_Zone()
        {
        }

        /// <summary>
        /// Déplacer une forme
        /// </summary>
        public virtual void Drag_Shape(Point pt)
        {
        }

        /// <summary>
        /// The base version ignores both arguments and moves nothing; only an override moves a
        /// point.
        /// </summary>
        public virtual void DragPoint_Shape(Point pt, int _Numero_reference_de_depart)
        {

        }

        /// <summary>
        /// Redimensionner une forme
        /// </summary>
        public virtual void Resize_Shape(Point pt, bool _Is_SelectionParSurvol)
        {
        }

        /// <summary>
        /// Mettre à jour les dimensions dela forme
        /// </summary>
        public virtual void Update_ShapeSize()
        {
        }

        /// <summary>
        /// Dessiner les dimensions de la forme
        /// </summary>
        public virtual string Draw_Label(double Cste_Conversion, string Echelle_Unite, int _Nb_decimales)
        {
            // Without an override the label is null, not an empty string, so callers must check
            // for null before using it.
            return null;
        }

        /// <summary>
        /// Tester si le curseur est contenu dans la forme
        /// </summary>
        public virtual bool Test_Cursor_In_Shape(Point pt, int marge_autorisee, ref List<Point> _list_point_correspondants)
        {
            // The base hit test reports a hit at any point and leaves the list argument unchanged,
            // so only overrides narrow the selection.
            return true;
        }

        /// <summary>
        /// Dessiner la forme en mode sélectionnée
        /// </summary>
        public virtual void Draw_Shape_In_Selected_Mode(Graphics graphic, C__Sketch_Base_Shape dessin, double marge)
        {
        }

        /// <summary>
        /// Ajout d'un premier point temporaire
        /// </summary>
        public virtual void Add_Point_Temporal(Point pt)
        {
        }


        /// <summary>
        /// Ajout de points en validation final
        /// </summary>
        public virtual bool Add_Point_Permanent(ref Point pt)
        {
            // Accepts every point without storing it, and pt comes back unchanged.
            return true;
        }

        /// <summary>
        /// Ajout de points en validation final pour la forme rectangle
        /// </summary>
        public bool Add_One_Point_Permanent_2pt(Point pt)
        {
            // Not virtual: it returns true and stores nothing. A subclass can only hide it with
            // new, so a call through a base-typed reference always runs this version; the same
            // holds for the other 2pt, 3pt and 4pt methods.
            return true;
        }

        /// <summary>
        /// Ajout d'un point temporel pour la forme rectangle
        /// </summary>
        public void Add_One_Point_Temporal_2pt(Point pt)
        {
        }


        /// <summary>
        /// Ajout de points en validation temporaire pour la forme triangle
        /// </summary>
        public bool Add_One_Point_Permanent_3pt(Point _pt, bool _permettre_nb_pt_infini)
        {
            return true;
        }


        /// <summary>
        /// Ajout de points temporel pour la forme triangle
        /// </summary>
        public void Add_One_Point_Temporal_3pt(Point pt)
        {
        }

        /// <summary>
        /// Ajout de points temporel pour la forme triangle
        /// </summary>
        public void Add_One_Point_Temporal_3pt_test(Point pt)
        {
        }

        /// <summary>
        /// Ajout de points en validation final
        /// </summary>
        public bool Add_One_Point_Permanent_4pt(Point _pt, bool _allow_nb_pt_infinite)
        {
            return true;
        }

        /// <summary>
        /// Ajout de points temporel pour la forme triangle
        /// </summary>
        public void Add_One_Point_Temporal_4pt(Point pt)
        {
        }

        /// <summary>
        /// Keeps R, G and B and replaces only the alpha: Alfa_Value 40 turns (0,128,255) into ARGB
        /// (102,0,128,255).
        /// </summary>
        internal Color ColorWithDefAlfaValue(Color pColorValue)
        {
            return Color.FromArgb(this.AlfaValue_255(), pColorValue.R, pColorValue.G, pColorValue.B);
        }
        /// <summary>
        /// Appliquer un style à un stylo de dessin
        /// </summary>
        public void Apply_DashStyle(ref System.Drawing.Pen Stylo, System.Drawing.Drawing2D.DashStyle DashStyle)
        {
            var part1 = DashStyle;
            // Only Solid is kept as given; Dash, Dot, DashDot and any other style all become the
            // same custom pattern.
            if (DashStyle == DashStyle.Solid)
            {
                Stylo.DashStyle = part1;
            }
            else
            {
                // DashPattern lengths are multiples of the pen width, so a 2-pixel pen draws
                // 20-pixel dashes with 20-pixel gaps.
                Stylo.DashPattern = new Single[2] { 10, 10 };
                Stylo.DashStyle = DashStyle.Custom;
            }
        }

        /// <summary>
        /// Appliquer les propriétés des paramètres des formes sur cette forme actuelle (primtives de base, composant Escalier, composant FormeLibre)
        /// </summary>
        public void Apply_Style_From_Parameters(C__Sketch_Base_Shape_Parameters _t_Parametres_Defaut_Composants)
        {
            // The background colour, alpha and hatch style must be assigned before the HatchBrush
            // rebuild below, because ColorWithDefAlfaValue reads Alfa_Value and the new brush uses
            // this.HatchStyle.
            this.Color_Background_Color = _t_Parametres_Defaut_Composants.Color_Background_Color;
            // The percentage alpha is copied as is; it is scaled by 2.55 where a colour is made.
            this.Alfa_Value = _t_Parametres_Defaut_Composants.Alfa_Value_Couleur_Fond;
            this.Color_Foreground_Color = _t_Parametres_Defaut_Composants.Color_Contour;
            this.Thickness_Line_Value = _t_Parametres_Defaut_Composants.Thickness_Line;
            this.Text_Value = _t_Parametres_Defaut_Composants.LabelString;
            this.Text_Font_Family = _t_Parametres_Defaut_Composants.Text_Font_Style;
            this.Text_Size_Value = _t_Parametres_Defaut_Composants.Text_Size;
            this.Text_Bold_Value = _t_Parametres_Defaut_Composants.Text_Bold;
            this.Text_Italic_Value = _t_Parametres_Defaut_Composants.Text_Italic;
            this.Text_Underline_Value = _t_Parametres_Defaut_Composants.Text_Underline;
            this.HatchStyle = (int)_t_Parametres_Defaut_Composants.Hatch_Select;
            // The brush is first taken as given; only a HatchBrush is replaced below, while solid
            // and other brushes are kept as they were.
            this.Brush_Style = _t_Parametres_Defaut_Composants.BrushToSet;


            this.DashStyle = _t_Parametres_Defaut_Composants.DashStyle;

            if (this.Brush_Style != null)
                if (this.Brush_Style.GetType() == typeof(HatchBrush))
                {
                    HatchBrush hBrush = (HatchBrush)this.Brush_Style;
                    // The new brush draws the hatch in the background colour with the shape's
                    // alpha; the HatchBrush constructor that takes one colour gives a black
                    // background. Only this shape's reference changes, not the brush in the
                    // parameters.
                    hBrush = new HatchBrush((HatchStyle)this.HatchStyle, ColorWithDefAlfaValue(this.Color_Background_Color));
                    this.Brush_Style = hBrush;
                }


            // Copied last, so that the shape and its parameters point to the same sketch
            // properties.
            this.ReadOnly_SketchProperties = _t_Parametres_Defaut_Composants.ReadOnly_SketchProperties;
        }

        /// <summary>
        /// Extraire les styles de la forme courante pour les mettre dans les paramètres
        /// </summary>
        public C__Sketch_Base_Shape_Parameters Extract_Styles()
        {
            C__Sketch_Base_Shape_Parameters zParametres;
            // The arguments are in the order the parameters constructor expects. Alfa_Value is
            // passed as the raw percentage, and the int hatch value is cast back to the HatchStyle
            // enum.
            zParametres = new C__Sketch_Base_Shape_Parameters(this.Mode_ReSize_Activated, this.Mode_Dragg_Activated, this.Is_Visible, this.Thickness_Line_Value, this.Alfa_Value, this.Color_Background_Color, this.Color_Foreground_Color, this.Text_Value, this.Text_Size_Value, this.Text_Font_Family, this.Text_Bold_Value, this.Text_Italic_Value, this.Text_Underline_Value, (HatchStyle)this.HatchStyle, this.ReadOnly_SketchProperties, this.DashStyle, this.Brush_Style);
            return zParametres;
        }

        /// <summary>
        /// Dessiner une partie fixe pour les objets : porte, bascules
        /// </summary>
        /// <param name="_A"></param>
        /// <param name="_B"></param>
        /// <param name="coefficient_dormant"></param>
        /// <param name="pen"></param>
        public void Draw_Fixed_Part_OnPoint_B(Graphics g, Point _A, Point _B, double coefficient_dormant, Pen pen = null)
        {
            // Draws two parallel strokes centred on point B; A only picks the orientation. An
            // explicit pen is required, because Graphics.DrawLine rejects a null pen.
            int _maX = _A.X;
            int _maY = _A.Y;
            int _mbX = _B.X;
            int _mbY = _B.Y;
            float x1;
            float x2;
            float y1;
            float y2;

            // Half the frame thickness; each corner is offset by Math.Round of its half. Thickness
            // 20 gives offset 5, and thickness 10 gives 2.5, which rounds to the even number 2.
            double coef_gauche = coefficient_dormant / 2.0;

            Point Point1;
            Point Point2;
            Point Point3;
            Point Point4;
            Point Point5;
            Point Point6;

            // Applies when A is exactly one unit to the right of B. X uses the rounded offset, but
            // Y uses (int)coefficient_dormant / 2, where the cast comes first: 15.8 becomes 15,
            // then 7.
            if (_maX == _mbX + 1)
            {
                Point1 = new Point(_mbX - (int)Math.Round(coef_gauche / 2.0), _mbY - (int)coefficient_dormant / 2);
                Point2 = new Point(_mbX + (int)Math.Round(coef_gauche / 2.0), _mbY - (int)coefficient_dormant / 2);
                Point3 = new Point(_mbX + (int)Math.Round(coef_gauche / 2.0), _mbY + (int)coefficient_dormant / 2);
                Point4 = new Point(_mbX - (int)Math.Round(coef_gauche / 2.0), _mbY + (int)coefficient_dormant / 2);
            }
            else if (_maX > _mbX)
            {
                Point1 = new Point(_mbX - (int)Math.Round(coef_gauche / 2.0), _mbY + (int)Math.Round(coef_gauche / 2.0));
                Point2 = new Point(_mbX + (int)Math.Round(coef_gauche / 2.0), _mbY + (int)Math.Round(coef_gauche / 2.0));
                Point3 = new Point(_mbX + (int)Math.Round(coef_gauche / 2.0), _mbY - (int)Math.Round(coef_gauche / 2.0));
                Point4 = new Point(_mbX - (int)Math.Round(coef_gauche / 2.0), _mbY - (int)Math.Round(coef_gauche / 2.0));
            }
            else if (_maY < _mbY)
            {
                Point1 = new Point(_mbX - (int)Math.Round(coef_gauche / 2.0), _mbY - (int)Math.Round(coef_gauche / 2.0));
                Point2 = new Point(_mbX + (int)Math.Round(coef_gauche / 2.0), _mbY - (int)Math.Round(coef_gauche / 2.0));
                Point3 = new Point(_mbX + (int)Math.Round(coef_gauche / 2.0), _mbY + (int)Math.Round(coef_gauche / 2.0));
                Point4 = new Point(_mbX - (int)Math.Round(coef_gauche / 2.0), _mbY + (int)Math.Round(coef_gauche / 2.0));
            }
            else
            {
                Point1 = new Point(_mbX - (int)Math.Round(coef_gauche / 2.0), _mbY + (int)Math.Round(coef_gauche / 2.0));
                Point2 = new Point(_mbX + (int)Math.Round(coef_gauche / 2.0), _mbY + (int)Math.Round(coef_gauche / 2.0));
                Point3 = new Point(_mbX + (int)Math.Round(coef_gauche / 2.0), _mbY - (int)Math.Round(coef_gauche / 2.0));
                Point4 = new Point(_mbX - (int)Math.Round(coef_gauche / 2.0), _mbY - (int)Math.Round(coef_gauche / 2.0));
            }

            // Only the segments Point1–Point2 and Point3–Point4 are drawn, the two opposite edges
            // of the square around B; the other two sides stay open.
            x1 = Point1.X;
            y1 = Point1.Y;
            x2 = Point2.X;
            y2 = Point2.Y;

            PointF point1 = new PointF(x1, y1);
            PointF point2 = new PointF(x2, y2);
            g.DrawLine(pen, point1, point2);

            x1 = Point3.X;
            y1 = Point3.Y;
            x2 = Point4.X;
            y2 = Point4.Y;

            PointF point3 = new PointF(x1, y1);
            PointF point4 = new PointF(x2, y2);
            g.DrawLine(pen, point3, point4);


        }

        /// <summary>
        /// Dessiner les cotes du dormant fixe
        /// </summary>
        /// <param name="g"></param>
        /// <param name="_x"></param>
        /// <param name="_y"></param>
        private void Draw_Fixed_Part_Points(Graphics g, int _x, int _y)
        {
            // Fills a square of side Thickness_Line_Value centred on (x, y). Thickness 5 gives a
            // corner at x-2, y-2 (integer division) and covers five pixels in each direction.
            var F = new SolidBrush(this.Color_Background_Color);
            int _x1 = _x - this.Thickness_Line_Value / 2;
            int _y1 = _y - this.Thickness_Line_Value / 2;
            int _x2 = this.Thickness_Line_Value;
            int _y2 = this.Thickness_Line_Value;

            g.FillRectangle(F, _x1, _y1, _x2, _y2);

        }

        /// <summary>
        /// Dessiner une porte vers un point de reference
        /// </summary>
        /// <param name="g"></param>
        /// <param name="pPen"></param>
        /// <param name="pt_Hinge"></param>
        /// <param name="pt_Edge"></param>
        protected void DrawDoor_From_Hinge_To_Edge(Graphics g, Pen pPen, Point pt_Hinge, Point pt_Edge)
        {
            int iCoteX;
            int iCoteY;


            // The segment runs from the hinge to the edge in pPen, then a dot marks the hinge.
            float x1 = pt_Hinge.X;
            float y1 = pt_Hinge.Y;
            float x2 = pt_Edge.X;
            float y2 = pt_Edge.Y;

            PointF point1 = new PointF(x1, y1);
            PointF point2 = new PointF(x2, y2);

            g.DrawLine(pPen, point1, point2);

            // Afficher le point d'articulation
            iCoteX = (int)this._Pen_Value.Width;
            iCoteY = (int)this._Pen_Value.Width;
            // The dot's radius is the truncated width of _Pen_Value, but its colour is pPen's: a
            // width of 2.7 gives radius 2, so the box is (x-2, y-2, 4, 4).
            g.FillEllipse(new SolidBrush(pPen.Color), x1 - (float)iCoteX, y1 - (float)iCoteY, iCoteX * 2, iCoteY * 2);
        }

        /// <summary>
        /// Créer les points de base de la porte
        /// </summary>
        /// <param name="Pt_Depart"></param>
        /// <param name="Pt_Fin"></param>
        public List<Point> Create_Door_Extreme_Points(Point Pt_Depart, Point Pt_Fin)
        {

            int iCotePlusGrand;
            int iCotePlusPetit;
            bool bHorizontal;
            Point Door_First;
            Point Door_Last;

            // The tests compare the absolute X coordinates of the two points, not their
            // difference. Start (100,200) and end (50,260) take the first branch, where the larger
            // side is the X gap 50.
            if (Math.Abs(Pt_Depart.X) > Math.Abs(Pt_Fin.X))
            {
                // Cas plus ou moins horizontal
                iCotePlusGrand = Math.Abs(Pt_Depart.X - Pt_Fin.X);
                iCotePlusPetit = Math.Abs(Pt_Depart.Y - Pt_Fin.Y);
                bHorizontal = true;
            }
            else if (Math.Abs(Pt_Depart.X) < Math.Abs(Pt_Fin.X))
            {
                // Cas plus ou moins vertical
                iCotePlusGrand = Math.Abs(Pt_Depart.Y - Pt_Fin.Y);
                iCotePlusPetit = Math.Abs(Pt_Depart.X - Pt_Fin.X);
                bHorizontal = false;
            }
            else if (Math.Abs(Pt_Depart.X) == Math.Abs(Pt_Fin.X))
            {
                // Cas diagonale
                iCotePlusGrand = Math.Abs(Pt_Depart.X - Pt_Fin.X) / 2;
                iCotePlusPetit = (int)this._Pen_Value.Width;
                bHorizontal = false;
            }
            else
            {
                // Cas inatendu
                iCotePlusGrand = Math.Abs(Pt_Depart.Y - Pt_Fin.Y);
                iCotePlusPetit = Math.Abs(Pt_Depart.X - Pt_Fin.X);
                bHorizontal = false;
            }


            // Each call opens a Graphics on the window handle of Torlavo.Sketch and draws straight
            // onto it. The first segment goes up from the start by the larger side, the second
            // goes left from the end, and the third joins start and end. With the example above:
            // (100,200)-(100,150), (50,260)-(0,260), then (100,200)-(50,260).
            DrawDoor_From_Hinge_To_Edge(g: Graphics.FromHwnd(Torlavo.Sketch.Handle), pPen: _Pen_Value, pt_Hinge: new Point(Pt_Depart.X, Pt_Depart.Y), pt_Edge: new Point(Pt_Depart.X, Pt_Depart.Y - iCotePlusGrand));
            Door_First = new Point(Pt_Depart.X, Pt_Depart.Y - iCotePlusGrand);
            //
            DrawDoor_From_Hinge_To_Edge(g: Graphics.FromHwnd(Torlavo.Sketch.Handle), pPen: _Pen_Value, pt_Hinge: new Point(Pt_Fin.X, Pt_Fin.Y), pt_Edge: new Point(Pt_Fin.X - iCotePlusGrand, Pt_Fin.Y));
            Door_First = new Point(Pt_Fin.X - iCotePlusGrand, Pt_Fin.Y);
            //
            DrawDoor_From_Hinge_To_Edge(g: Graphics.FromHwnd(Torlavo.Sketch.Handle), pPen: _Pen_Value, pt_Hinge: new Point(Pt_Depart.X, Pt_Depart.Y), pt_Edge: new Point(Pt_Fin.X, Pt_Fin.Y));
            Torlavo.Sketch.Refresh();

            // The result holds the two input points unchanged; the drawn leaf ends are not
            // returned.
            return new List<Point>(2) { Pt_Depart, Pt_Fin };
        }


        /// <summary>
        /// Bounds of the points: X_Min..Y_Max and the corners MinP1 (top left) and MaxP1 (bottom right).
        /// </summary>
        public virtual void Calculate_MinMax_Coordinates()
        {
            // Null or empty points leave the previous bounds, size and corners exactly as they
            // were.
            if (this.Points == null || this.Points.Count == 0)
                return;
            // The extreme starting values make the first point set all four bounds. Points (3,8)
            // and (10,2) give X 3..10, Y 2..8, Width 7, Height 6, MinP1 (3,2) and MaxP1 (10,8).
            int xmin = int.MaxValue, ymin = int.MaxValue, xmax = int.MinValue, ymax = int.MinValue;
            foreach (Point p in this.Points)
            {
                xmin = Math.Min(xmin, p.X);
                ymin = Math.Min(ymin, p.Y);
                xmax = Math.Max(xmax, p.X);
                ymax = Math.Max(ymax, p.Y);
            }
            this.X_Min = xmin;
            this.Y_Min = ymin;
            this.X_Max = xmax;
            this.Y_Max = ymax;
            this.Width = xmax - xmin;
            this.Height = ymax - ymin;
            this.MinP1 = new Point(xmin, ymin);
            this.MaxP1 = new Point(xmax, ymax);
        }

        public void Draw_Point(Point pt, Graphics G, Color clr)
        {
            // Color.IsEmpty is true only for Color.Empty, not for a transparent colour, so only an
            // empty colour falls back to LightBlue. The cross has 15-pixel arms, 30 pixels in all.
            if (clr.IsEmpty)
                G.DrawLine(new System.Drawing.Pen(System.Drawing.Color.LightBlue), pt.X, pt.Y - 15, pt.X, pt.Y + 15);
            else
                G.DrawLine(new System.Drawing.Pen(clr), pt.X, pt.Y - 15, pt.X, pt.Y + 15);

            if (clr.IsEmpty)
                G.DrawLine(new System.Drawing.Pen(System.Drawing.Color.LightBlue), pt.X - 15, pt.Y, pt.X + 15, pt.Y);
            else
                G.DrawLine(new System.Drawing.Pen(clr), pt.X - 15, pt.Y, pt.X + 15, pt.Y);
        }


        /// <summary>
        /// Tester si un point se trouve entre les points X_Min, Y_Min, X_Max, Y_Max
        /// Permet de gérer la selection des points trop proches les un(e)s des autres
        /// </summary>
        public bool Test_Cursor_Between_Min_Max_Points(Point pt, int marge)
        {
            int inMin_X = this.X_Min;
            int inMin_Y = this.Y_Min;
            int inMax_X = this.X_Max;
            int inMax_Y = this.Y_Max;

            int ipt_x = pt.X;
            int ipt_y = pt.Y;

            // Both ends are inclusive and only the stored bounds count: with X 10..20 and Y
            // 10..20, (20,15) is inside and (21,15) is outside. The bounds are only as fresh as
            // the last Calculate_MinMax_Coordinates.
            return (ipt_x >= inMin_X && ipt_x <= inMax_X) && (ipt_y >= inMin_Y && ipt_y <= inMax_Y);
        }

        #endregion





    }

}
