using Torlavo.Extended_WinForms;
using System.Drawing;
using VIBlend.WinForms.Controls;

namespace Torlavo.Logiciel_Dessin
{
    /// <summary>
    /// Holds the drawing tool's session state. It keeps a reference to the drawing form given at
    /// construction, and the DefaultSketchParameters setter acts on that form directly, so the form
    /// must be set before any tool is assigned.
    /// </summary>
    internal partial class C_Sketch_Program_Parameters
    {
        vButton _Last_SelectedButton;
        vButton _ProgramDefaultSelectedButton;

        public C_Form_Drawing_Virtual_Shape SketchProgram_Controls { get; set; }


        // pour sélection d'un outil en particulier, sauvegarde de l'outil précédemment choisi
        C__Sketch_Base_Shape _Last_SelectedShape;
        C__Sketch_Base_Shape_Names _DefaultSketchParameters;

        /// <summary>
        /// The form is stored before DefaultSketchParameters is assigned, because that setter
        /// dereferences SketchProgram_Controls; reversing these two lines would throw a
        /// NullReferenceException.
        /// </summary>
        public C_Sketch_Program_Parameters(ref C_Form_Drawing_Virtual_Shape __V_Composant_Virtuel)
        {
           SketchProgram_Controls = __V_Composant_Virtuel;

           // Register is not Link, so construction runs the reset branch. This needs the form's
           // Last_Drawing_Layer to be non-null already, or the Bitmap allocation throws.
           DefaultSketchParameters = C__Sketch_Base_Shape_Names.Register;
        }

        /// <summary>
        /// quand l'utilisateur a cliqué ce bouton , on conserve en mémoire le pinceau
        /// pour pouvoir l'appliquer par la suite
        /// </summary>
        public C__Sketch_Base_Shape_Names DefaultSketchParameters
        {
            get => _DefaultSketchParameters;
            // Side effects run before the backing field changes, so during them the getter still
            // returns the previous tool. The setter has no equality check: assigning the same
            // value again repeats the reset or the re-pointing.
            set
            {
                // on s'attend à avoir comme outil par défaut une liaison
                if (value == C__Sketch_Base_Shape_Names.Link)
                {
                    // on lance un autre parcours, car on peut avoir sélectionné une paire de point, ou une ligne
                    SketchProgram_Controls.Selection_Pencil_Poiting();

                    // il faut réactiver les contrôles de la paire de point ou de la ligne
                    if (SketchProgram_Controls.Last_SelectedControl is C_Drawing_Point_Pair)
                    {
                        (SketchProgram_Controls.Last_SelectedControl as C_Drawing_Point_Pair).Update_Controls_State_1(true);

                    }
                    else if (SketchProgram_Controls.Last_SelectedControl is C_Drawing_Line)
                    {
                        (SketchProgram_Controls.Last_SelectedControl as C_Drawing_Line).Update_Controls_State_1(true);
                    }
                }
                else
                {
                    // Every other tool resets to a 3-pixel red pen and drops the cached drawing
                    // state. A new Pen is created on each assignment.
                    SketchProgram_Controls.Draw_Parameters.Pen = new Pen(Color.Red, 3);

                    SketchProgram_Controls.Last_DesignLayer_Position = default(Point);
                    // The fresh shape layer is sized from Last_Drawing_Layer, for example 800 x
                    // 600 gives an 800 x 600 transparent bitmap, so the previous tool's partial
                    // shape is not carried over.
                    SketchProgram_Controls.Layer_DrawingShape = new Bitmap(SketchProgram_Controls.Last_Drawing_Layer.Width, SketchProgram_Controls.Last_Drawing_Layer.Height);
                    // Both Graphics references are cleared without being disposed here, so any
                    // code that reads them afterwards must handle null.
                    SketchProgram_Controls.Last_Drawing_Surface = default(Graphics);
                    SketchProgram_Controls.Last_Image_Drawing_Surface = default(Graphics);
                }

                // This is stored last, so a throw from the form calls above leaves the previous
                // tool still recorded.
                _DefaultSketchParameters = value;
            }
        }


        /// <summary>
        /// Représente le dernier bouton utilisé
        /// Permet de faire un jeu entre des dessins permanents
        /// et un outils secondaire tel que le sélecteur, le zoom ou le pinceau
        /// </summary>
        public vButton Last_SelectedButton
        {
            get
            {
                return _Last_SelectedButton;
            }

            set
            {
                _Last_SelectedButton = value;
            }
        }



        /// <summary>
        /// Représente la dernière forme sélectionnée
        /// Si la forme est nothing, cela signifie qu on travaille avec le pinceau
        /// </summary>
        public C__Sketch_Base_Shape Last_SelectedShape
        {
            get { return _Last_SelectedShape; }
            set { _Last_SelectedShape = value; }
        }

        /// <summary>
        /// Représente le bouton sélectioné par défaut au lancement du logiciel.
        /// </summary>
        public vButton ProgramDefaultSelectedButton
        {
            get
            {
                return _ProgramDefaultSelectedButton;
            }

            set
            {
                _ProgramDefaultSelectedButton = value;
            }
        }

        bool _AutoThickLineActivated;

        /// <summary>
        /// Represente la variable utilisée pour savoir si l'on doit epaissir automatiquement ou non 
        /// une épaisseur de trait pour la rendre plus visible. Ardamment  à cette précision pour les mesures internes par exemple.
        /// </summary>
        public bool AutoThickLineActivated
        {
            get
            {
                return _AutoThickLineActivated;
            }
            set
            {
                _AutoThickLineActivated = value;
            }
        }

        /// <summary>
        /// Specifie les caractéristiques générales d'une porte sur le plan courant 
        /// </summary>
        public Mdl_Plan_FonctionsPublics.C_Type_de_portes Default_SpecificDoorType
        {
            get;
            set;
        }

        /// <summary>
        /// indique que l'on veut afficher l'espace de selection du dernier objet selectné 
        /// </summary>
        bool _Display_SelectedZone_Activated;

        /// <summary>
        /// Represente la couleur de l'espace de selection du dernier objet selectné 
        /// </summary>
        Color _SelectedZone_Color;

        /// <summary>
        /// Represente la couleur du dernier objet selectné 
        /// </summary>
        Color _SelectedShape_Color;

        /// <summary>
        /// booléen qui indique que le bouton gauche de la souris est en mode vérrouillage,
        /// càd qu'il est utilisé pour quelque chose en train de se produire
        /// </summary>
        bool _MouseLeftButton_Locked;


        /// <summary>
        /// indique que l'on est en train d'afficher l'indicateur de position souris
        /// </summary>
        bool _Cursor_Displayed;
        /// <summary>
        /// Marks the left mouse button as busy with an operation in progress, so other handlers can
        /// avoid starting a second one.
        /// </summary>
        public bool MouseLeftButton_Locked
        {
            get { return _MouseLeftButton_Locked; }
            set { _MouseLeftButton_Locked = value; }
        }

        public bool Cursor_Displayed
        {
            get
            {
                return _Cursor_Displayed;
            }

            set
            {
                _Cursor_Displayed = value;
            }
        }

        Color _Cursor_Color;

        Color _SecondaryColor;

        /// <summary>
        /// Setting the cursor colour also recomputes SecondaryColor from it. Any SecondaryColor set
        /// earlier is overwritten, so set Cursor_Color first and SecondaryColor after it when both
        /// are needed.
        /// </summary>
        public Color Cursor_Color
        {
            get
            {
                return _Cursor_Color;
            }

            set
            {
                _Cursor_Color = value;
                // SecondaryColor is derived through ConvertHue each time the cursor colour is
                // assigned.
                _SecondaryColor =Controls_Extension.ConvertHue(_Cursor_Color);
            }
        }

        /// <summary>
        /// Can be set independently, but the next Cursor_Color assignment replaces it.
        /// </summary>
        public Color SecondaryColor
        {
            get
            {
                return _SecondaryColor;
            }
            set
            {
                _SecondaryColor = value;
            }
        }

        int _Cursor_Width;

        public int Cursor_Width
        {
            get
            {
                return _Cursor_Width;
            }

            set
            {
                _Cursor_Width = value;
            }
        }

        bool _Cursor_Coordinates_Displayed;

        public bool Cursor_Coordinates_Displayed
        {
            get
            {
                return _Cursor_Coordinates_Displayed;
            }

            set
            {
                _Cursor_Coordinates_Displayed = value;
            }
        }

        bool _Eraser_Activated;

        public bool Eraser_Activated
        {
            get
            {
                return _Eraser_Activated;
            }

            set
            {
                _Eraser_Activated = value;
            }
        }

        bool _Selector_Activated;

        public bool Selector_Activated
        {
            get
            {
                return _Selector_Activated;
            }

            set
            {
                _Selector_Activated = value;
            }
        }

        bool _Lettering_CREP_Activated;

        public bool Lettering_CREP_Activated
        {
            get
            {
                return _Lettering_CREP_Activated;
            }

            set
            {
                _Lettering_CREP_Activated = value;
            }
        }


        bool _Selection_Surrounder_Activated;

        public bool Selection_Surrounder_Activated
        {
            get
            {
                return _Selection_Surrounder_Activated;
            }

            set
            {
                _Selection_Surrounder_Activated = value;
            }
        }

        bool _SelectorOfCarrezShape_Right_Activated;

        public bool SelectorOfCarrezShape_Right_Activated
        {
            get
            {
                return _SelectorOfCarrezShape_Right_Activated;
            }

            set
            {
                _SelectorOfCarrezShape_Right_Activated = value;
            }
        }

        bool _SelectorOfCarrezShape_Point_Activated;

        public bool SelectorOfCarrezShape_Point_Activated
        {
            get
            {
                return _SelectorOfCarrezShape_Point_Activated;
            }

            set
            {
                _SelectorOfCarrezShape_Point_Activated = value;
            }
        }

        bool _Adjust_To_Grid_Activated;

        public bool Adjust_To_Grid_Activated
        {
            get
            {
                return _Adjust_To_Grid_Activated;
            }

            set
            {
                _Adjust_To_Grid_Activated = value;
            }
        }

        bool _Adjust_To_Shapes_Activated;

        /// <summary>
        /// cette variable indique que l'on doit ajuster les coordonnées d'un point à la position des points par rapport à une forme
        /// </summary>
        public bool Adjust_To_Shapes_Activated
        {
            get
            {
                return _Adjust_To_Shapes_Activated;
            }

            set
            {
                _Adjust_To_Shapes_Activated = value;
            }
        }

        int _Lettering_Factor;

        /// <summary>
        /// cette variable indique que l'on va définir automatiquement les annotations
        /// </summary>
        public int Lettering_Factor
        {
            get
            {
                return _Lettering_Factor;
            }

            set
            {
                _Lettering_Factor = value;
            }
        }


        bool _Shapes_Linked_Activated;

        /// <summary>
        /// cette variable indique que l'on tous les formes associées à un lien vont recevoir une modification de taille
        /// </summary>
        public bool Shapes_Linked_Activated
        {
            get
            {
                return _Shapes_Linked_Activated;
            }
            set
            {
                _Shapes_Linked_Activated = value;
            }
        }

        bool _Dragging_Link_Activated;

        /// <summary>
        /// Cette variable indique que l'on doit décaler un lien quand on augmenter la taille d'un objet de dessin
        /// </summary>
        public bool Dragging_Link_Activated
        {
            get
            {
                return _Dragging_Link_Activated;
            }
            set
            {
                _Dragging_Link_Activated = value;
            }
        }

        bool _Door_Fixed_Width_Activated;

        public bool Door_Fixed_Width_Activated
        {
            get
            {
                return _Door_Fixed_Width_Activated;
            }

            set
            {
                _Door_Fixed_Width_Activated = value;
            }
        }

        /// <summary>
        /// Used together with Door_Fixed_Width_Activated. No range check is made, so zero or
        /// negative values are stored as given.
        /// </summary>
        double _Door_Fixed_Width_Value;

        public double Door_Fixed_Width_Value
        {
            get
            {
                return _Door_Fixed_Width_Value;
            }

            set
            {
                _Door_Fixed_Width_Value = value;
            }
        }

        bool _Window_Fixed_Width_Activated;

        public bool Window_Fixed_Width_Activated
        {
            get
            {
                return _Window_Fixed_Width_Activated;
            }

            set
            {
                _Window_Fixed_Width_Activated = value;
            }
        }

        /// <summary>
        /// Used together with Window_Fixed_Width_Activated. As with the door width, it is not
        /// validated.
        /// </summary>
        double _Window_Fixed_Width_Value;

        public double Window_Fixed_Width_Value
        {
            get
            {
                return _Window_Fixed_Width_Value;
            }

            set
            {
                _Window_Fixed_Width_Value = value;
            }
        }

        /// <summary>
        /// On verrouille la mise à jour du plan, c'est à dire qu'il se dessine chaque fois qu on en fait la demande.
        /// Le contexte d'emploi est que l'on veut deplacer plusieurs formes en meme temps, de grande taille, et que le plan se redessine en permanence
        /// </summary>
        bool _Update_Sketch_Locked;

        /// <summary>
        /// On verrouille la mise à jour du plan, c'est à dire qu'il se dessine chaque fois qu on en fait la demande.
        /// Le contexte d'emploi est que l'on veut deplacer plusieurs formes en meme temps, de grande taille, et que le plan se redessine en permanence
        /// </summary>
        public bool Update_Sketch_Locked
        {
            // While true, redraws of the plan are meant to be held back, for example while moving
            // several large shapes. It must be set back to false afterwards or the plan stays
            // stale.
            get { return _Update_Sketch_Locked; }
            set { _Update_Sketch_Locked = value; }

        }
      
        /// <summary>
        /// A bitmap reference only. Replacing it does not dispose the previous image.
        /// </summary>
        Bitmap _Last_Image_Selected;

        /// <summary>
        /// Represente la dernière image sélectionée dans l'onglet photo.
        /// </summary>
        public Bitmap Last_Image_Selected
        {
            get { return _Last_Image_Selected; }
            set { _Last_Image_Selected = value; }
        }


        /// <summary>
        /// The four ruler flags are independent, so any combination of sides can be shown.
        /// </summary>
        bool _Ruler_Vert_Left_Activated ;

        public bool Ruler_Vert_Left_Activated
        {
            get { return _Ruler_Vert_Left_Activated; }
            set { _Ruler_Vert_Left_Activated = value; }
        }

        bool _Ruler_Vert_Right_Activated ;

        public bool Ruler_Vert_Right_Activated
        {
            get { return _Ruler_Vert_Right_Activated; }
            set { _Ruler_Vert_Right_Activated = value; }
        }

        bool _Ruler_Horiz_Top_Activated ;

        public bool Ruler_Horiz_Top_Activated
        {
            get { return _Ruler_Horiz_Top_Activated; }
            set { _Ruler_Horiz_Top_Activated = value; }
        }


        bool _Ruler_Horiz_Bottom_Activated ;

        public bool Ruler_Horiz_Bottom_Activated
        {
            get { return _Ruler_Horiz_Bottom_Activated; }
            set { _Ruler_Horiz_Bottom_Activated = value; }
        }
        

        Color _Ruler_BackGround_Color;

        public Color Ruler_BackGround_Color
        {
            get { return _Ruler_BackGround_Color; }
            set { _Ruler_BackGround_Color = value; }
        }

        Color _Ruler_Gradient_Color;

        public Color Ruler_Gradient_Color
        {
            get { return _Ruler_Gradient_Color; }
            set { _Ruler_Gradient_Color = value; }
        }

        Color _Ruler_Color_Cursor;

        public Color Ruler_Color_Cursor
        {
            get { return _Ruler_Color_Cursor; }
            set { _Ruler_Color_Cursor = value; }
        }
        /// <summary>
        /// Stored without validation. A zero value is kept as is.
        /// </summary>
        double _Appliances_Zoom_Coefficient_Value;

        public double Appliances_Zoom_Coefficient_Value
        {
            get { return _Appliances_Zoom_Coefficient_Value; }
            set { _Appliances_Zoom_Coefficient_Value = value; }
        }
    }
}
