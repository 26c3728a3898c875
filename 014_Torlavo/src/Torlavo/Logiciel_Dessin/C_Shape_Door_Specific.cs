/*
 * Holds and computes the state of a configurable door symbol whose kind (garage, sliding, double,
 * separation, thermal break and others) is chosen by Door_Type. The constructor derives a minimum
 * height from the metric scale factor and a default maximum garage opening length from the active
 * measurement unit. Setting opening_angle feeds Opening_Angle_Convert and the range-checked
 * StartAngle and SweepAngle setters; its getter looks at Door_Type and, for one marker value, at
 * the parent joinery object. Get_White_Zone must run after pt_Start, pt_Start_Tmp and
 * construction_typology are set. It snaps the two start points with a shortest-vector call and,
 * for horizontal segments, builds the WhiteZone outline from them.
 */
using System.Collections.Generic;
using System.Drawing;
using Torlavo.Mdl_Plan;
using Torlavo.Mdl_Ressources;
using Mdl_Fonctions_Portes_Fenetres;


namespace Torlavo.Logiciel_Dessin
{
    /// <summary>
    /// Classe pour la porte coulissante seule
    /// </summary>

    partial class C_Shape_Door_Specific : C__Sketch_Base_Shape
    {

        // Variables privées

        private int _opening_angle;

        /// <summary>
        /// Start of the door line; Get_White_Zone rewrites it with the snapped position.
        /// </summary>
        private Point _pt_start;
        private Point _pt_middle;
        private Point _pt_end;

        /// <summary>
        /// Second start point. It is paired with _pt_start for the shortest-vector call and
        /// overwritten with the adjusted result.
        /// </summary>
        private Point _pt_start_Tmp;
      

        private Point _pt_center_right;
        private Point _pt_door_right;
      

        /// <summary>
        /// Read by the opening_angle getter to pick the default angle.
        /// </summary>
        private Mdl_Plan_FonctionsPublics.C_Type_de_portes _Door_Type;
        private double _StartAngle;
        private double _SweepAngle;
        private int _door_fixed_Width;

        private Point _pt0_real_fixed_point;

        private Point _pt1_real_fixed_point;


        private C_Menuiserie_typologie_de_construction _construction_typology;

        private List<Point> _WhiteZone;

        private List<Point> _WhiteZoneWithMargin;

        private List<List<Point>> _mobile_parts_list;

        /// <summary>
        /// Set once in the constructor from the metric scale factor and exposed read-only.
        /// </summary>
        private int c_Minimum_acceptable_Height;
        private bool _draw_door_garage_full;
        /// <summary>
        /// Given a per-unit default in the constructor; later sets are not range-checked.
        /// </summary>
        private int _custom_max_garage_door_opening_length;

        public C__Sketch_Base_Shape Related_Shape;

        public List<Point> forme_liee_ligne_directrice;

        /// <summary>
        /// ouverture angle porte + face fermee
        /// </summary>
        private bool _Do_Not_Draw;



        public int opening_angle
        {
            get
            {
                // la valeur doit être: 0, M_PI/4, M_PI/2, ou l'opposé de chacune de ces valeurs et multiples au-delà
                // angle suivant matière et hauteur
                var _default_opening_angle = 35;

                // Garage, empty space, open space, sliding and double sliding doors take 0 as the
                // default instead of 35. The single | is a non-short-circuit OR; it gives the same
                // result as || because every operand is a plain comparison.
                if (Door_Type == Mdl_Plan_FonctionsPublics.C_Type_de_portes.GARAGE || Door_Type == Mdl_Plan_FonctionsPublics.C_Type_de_portes.EMPTY_SPACE || Door_Type == Mdl_Plan_FonctionsPublics.C_Type_de_portes.OPEN_SPACE
                    | Door_Type == Mdl_Plan_FonctionsPublics.C_Type_de_portes.SLIDING || Door_Type == Mdl_Plan_FonctionsPublics.C_Type_de_portes.SLIDING_DOUBLE)
                {

                    // la propriété de valeur d'angle d'ouverture est gêrée diféremment pour ces types de portes: il reste figé à 0
                   

                    _default_opening_angle = 0;

                }





                // si pas de valeur on retourne une valeur par défaut
                if (_opening_angle == 278934)
                {

                    Mdl_Fonctions_Portes_Fenetres.C_Chassis_ouverture_gamme p_Menuiserie_ouverture_properties;

                    // Only a non-temporary shape asks for its parent joinery object and tests
                    // whether it is a door segment.
                    if (_is_tmp_shape == false)

                    {
                        if (Get_Parent_Menuiserie_Object() is Mdl_Fonctions_Portes_Fenetres.C_Menuiserie_porte_segment)
                        {
                          
                        }

                    }
                    else
                    {

                    }


                    // par défaut porte centrale si thermopanneau ou séparatif
                    if (Door_Type == Mdl_Plan_FonctionsPublics.C_Type_de_portes.SEPARATION || Door_Type == Mdl_Plan_FonctionsPublics.C_Type_de_portes.THERMAL_BREAK)
                    {

                        // Separation and thermal-break doors also fall back to 0 here.
                        _default_opening_angle = 0;

                    }


                }

                // The caller gets the stored field, as last accepted by the setter.
                return _opening_angle;
            }
            set
            {

                // 0572: aucun cast: on vérifie qu'une valeur est acceptable, sinon on sort
                if (Mesure_Et_Echelle.Is_Between_Both(-360, 360, value) == false)
                {
                    // pas possible
                    return;
                }

                // la valeur doit être: 0, M_PI/4, M_PI/2, ou l'opposé de chacune de ces valeurs et multiples au-delà
                // angle suivant matière et hauteur

                // Calcul des propriétés des variables si changement
                if (value != _opening_angle)
                {

                    // Only a changed value within -360 to 360 reaches this point. It is stored and
                    // then converted, and StartAngle and SweepAngle each apply their own range
                    // check, so a rejected conversion leaves that angle at its old value.
                    _opening_angle = value;

                    var _Values_Struct = __PUBLIC_FUNCTIONS.Opening_Angle_Convert(value); // On met la valeur d'entrée entre 0 et 90 via le module publics

                    StartAngle = _Values_Struct.StartAngle;
                    SweepAngle = _Values_Struct.SweepAngle;
                }
            }
        }
        public double StartAngle
        {
            get
            {
                return _StartAngle;
            }
            set
            {

                // Same -190 to 440 window as the right-door shape; out-of-range values are dropped
                // silently.
                if (!Mesure_Et_Echelle.Is_Between_Both(-190, 440, value))
                {
                    // pas possible
                    return;
                }


                _StartAngle = value;

            }
        }
        public double SweepAngle
        {
            get
            {
                return _SweepAngle;
            }
            set
            {

                // The sweep is limited to -90 to 90; anything else keeps the previous sweep.
                if (!Mesure_Et_Echelle.Is_Between_Both(-90, 90, value))
                {
                    // ce n'est pas possible
                    return;
                }


                _SweepAngle = value;

            }
        }

        public int Door_Fixed_Width
        {
            get
            {
                return _door_fixed_Width;
            }
            set
            {
                _door_fixed_Width = value;

            }
        }

        /// <summary>
        /// Read-only; the value is fixed by the constructor.
        /// </summary>
        public int MINIMUM_ACCEPTABLE_HEIGHT
        {
            get
            {
                return c_Minimum_acceptable_Height;
            }
        }

        public int Custom_Max_Garage_Door_Opening_Length
        {
            get
            {
                return _custom_max_garage_door_opening_length;
            }

            set
            {
                _custom_max_garage_door_opening_length = value;
            }
        }

        public bool Draw_GDoor_Full
        {
            get
            {
                return _draw_door_garage_full;
            }
            set
            {
                _draw_door_garage_full = value;

            }
        }
        public Mdl_Plan_FonctionsPublics.C_Type_de_portes Door_Type
        {
            get
            {
                return _Door_Type;
            }
            set
            {
                _Door_Type = value;
            }
        }

        /// <summary>
        /// Point is a struct, so the getter returns a copy. To move the door start, assign a whole
        /// new point.
        /// </summary>
        public Point pt_Start
        {
            get
            {
                return _pt_start;
            }
            set
            {
                _pt_start = value;
            }
        }

        public Point pt_Middle
        {
            get
            {
                return _pt_middle;
            }
            set
            {
                _pt_middle = value;
            }
        }
        public Point pt_End
        {
            get
            {
                return _pt_end;
            }
            set
            {
                _pt_end = value;
            }
        }

        /// <summary>
        /// Get_White_Zone overwrites this along with pt_Start, so read both after that call to get
        /// the adjusted pair.
        /// </summary>
        public Point pt_Start_Tmp
        {
            get
            {
                return _pt_start_Tmp;
            }
            set
            {
                _pt_start_Tmp = value;
            }
        }

        public Point pt_Center_Right
        {
            get
            {
                return _pt_center_right;
            }

            set
            {
                _pt_center_right = value;
            }
        }

        public Point pt_Door_Right
        {
            get
            {
                return _pt_door_right;
            }

            set
            {
                _pt_door_right = value;
            }
        }

        public C_Menuiserie_typologie_de_construction construction_typology
        {
            get
            {
                return _construction_typology;
            }

            set
            {
                _construction_typology = value;
            }
        }


        /// <summary>
        /// Replaced by a new list on every Get_White_Zone call; a reference taken earlier keeps the
        /// old points.
        /// </summary>
        public List<Point> WhiteZone
        {
            get
            {
                return _WhiteZone;
            }

            set
            {
                _WhiteZone = value;
            }
        }

        public List<Point> WhiteZoneWithMargin
        {
            get
            {
                return _WhiteZoneWithMargin;
            }

            set
            {
                _WhiteZoneWithMargin = value;
            }
        }

        public List<List<Point>> Mobile_Parts_List
        {
            get
            {
                return _mobile_parts_list;
            }

            set
            {
                _mobile_parts_list = value;
            }
        }



        // Initialisation et suppression -------------------------------------------
        public C_Shape_Door_Specific( C__Sketch_Base_Shape_Parameters __Parametres_Defaut_Composants) : base(__Parametres_Defaut_Composants)
        {

            // 0.1 divided by the scale factor, truncated to int. For example, a factor of 0.001
            // gives 100, and any factor above 0.1 gives 0.
            c_Minimum_acceptable_Height = (int)(((double)(0.1)) / Mesure_Et_Echelle.Metric_System.Facteur_Multiplicatif);

            // The unit code is compared as an int. Millimetres give 6000 and inches give 240, both
            // roughly 6 m; any other unit leaves the field unchanged.
            switch (__PUBLIC_FUNCTIONS.enum_TYPE_MESURE_UTILISEE)
            {

                case (int)_Suivi_Type_Mesure_.Millimetres:
                    _custom_max_garage_door_opening_length = 6000;
                    break;

                case (int)_Suivi_Type_Mesure_.Inches:
                    _custom_max_garage_door_opening_length = 240;
                    break;
            }
        }

        public void Get_White_Zone(ref C_Sketch_Properties __C_Sketch_Properties, ref C_Sketch_Program_Parameters __C_Sketch_Program_Parameters)
        {

            var _pt_Curr_U = new System.Drawing.Point();
            var _pt_Curr_D = new System.Drawing.Point();

            var _pt_Next_U = new System.Drawing.Point();
            var _pt_Next_D = new System.Drawing.Point();

            // Both outputs are replaced by fresh empty lists before any exit, so when no
            // construction typology is set, the call leaves them empty.
            _WhiteZone = new List<Point>();
            _WhiteZoneWithMargin = new List<Point>();
          

            // Collects the four corners of the horizontal white band before they are copied into
            // _WhiteZone.
            var _Local_WhiteZone_Parts = new List<Point>();
            var _Local_WhiteZoneWithMargin_Parts = new List<List<Point>>();

            // The band height set just below is 70% of the forced white-zone mover size,
            // truncated; a forced size of 10 gives 7 pixels.
            var _Door_Thickness = 1; // trace épais parce que vertical

            // On abaisse la marge pour le dessin des portes en blanc
            _White_zone_mover_size_in_pixel = (int)(0.7 * (double)_parameters.White_Zone_Mover_Size_In_Pixel_Forced);




            // calcul du type de porte selon le type de construction 
            if ((construction_typology != null))
            {

                // The start pair is copied into DXF points because the shortest-vector routine
                // takes them by reference and may move them; its returned point becomes
                // _line_link_start.
                var _point_tampon_dxf = new Dxf.DxfPoint();
                var _point_tampon_dxf1 = new Dxf.DxfPoint();

                _point_tampon_dxf.X = _pt_start.X;
                _point_tampon_dxf.Y = _pt_start.Y;
                _point_tampon_dxf1.X = _pt_start_Tmp.X;
                _point_tampon_dxf1.Y = _pt_start_Tmp.Y;


                _line_link_start = Mdl_Ressources.__VECTORS.Return_Shorter_Vector_To_This_Point(ref _point_tampon_dxf, ref _point_tampon_dxf1);

                // Writes the adjusted first point back, truncating its double coordinates to int.
                _pt_start.X = (int)_point_tampon_dxf.X;
                _pt_start.Y = (int)_point_tampon_dxf.Y;

                // Taken together with the next two lines, the result is that _pt_start_Tmp holds
                // the adjusted second DXF point.
                _pt_start_Tmp = new System.Drawing.Point((int)_point_tampon_dxf.X, (int)_point_tampon_dxf.Y);
                _pt_start_Tmp.X = (int)_point_tampon_dxf1.X;
                _pt_start_Tmp.Y = (int)_point_tampon_dxf1.Y;

                var _pt_Curr = new Point[2];
                var _pt_Next = new Point[2];

                // Curr pairs the start with the link point, and Next pairs the temporary start
                // with that same link point.
                _pt_Curr[0] = new Point(_pt_start.X, _pt_start.Y);

                _pt_Next[0] = new Point(_pt_start_Tmp.X, _pt_start_Tmp.Y);

                _pt_Curr[1] = new Point((int)_line_link_start.X, (int)_line_link_start.Y);
                _pt_Next[1] = new Point((int)_line_link_start.X, (int)_line_link_start.Y);


       
                _pt_Curr_U = _pt_Curr[0];
                _pt_Curr_D = _pt_Curr[1];

                _pt_Next_U = _pt_Next[0];
                _pt_Next_D = _pt_Next[1];

                // Verticale horizontale

                // horizontal

                var _Is_Horizontal = false;

                // seul pour les lignes horizontales
                if (_pt_Curr[0].Y == _pt_Curr[1].Y && _pt_Next[0].Y == _pt_Next[1].Y)
                {

                    // Horizontal only when each pair shares a single Y value, which means both
                    // start points lie at the link point's Y.
                    _Is_Horizontal = true;
                }

                // Non-horizontal segments add no points, which leaves WhiteZone empty.
                if (!_Is_Horizontal)
                {
                }
                // point facile
                else
                {

                    // Subtracting the mover size moves the point up in the default GDI+ coordinate
                    // space, where Y grows downward.
                    var _Calc_pt_Curr_U = new Point(_pt_Curr[0].X, _pt_Curr[0].Y - _White_zone_mover_size_in_pixel);
                    var _Calc_pt_Next_U = new Point(_pt_Next[0].X, _pt_Next[0].Y - _White_zone_mover_size_in_pixel);

                    _Local_WhiteZone_Parts.Clear();

                   

                    // The corners go in the order raised start, start, temporary start, raised
                    // temporary start, tracing a rectangle. For example, mover 7, start (100,50)
                    // and temporary start (160,50) give (100,43), (100,50), (160,50), (160,43).
                    _Local_WhiteZone_Parts.Add(_Calc_pt_Curr_U);
                    _Local_WhiteZone_Parts.Add(_pt_Curr[0]);

                    _Local_WhiteZone_Parts.Add(_pt_Next[0]);
                    _Local_WhiteZone_Parts.Add(_Calc_pt_Next_U);
                  


                }

                var _Local_WhiteZoneWithMargin_Part = new List<Point>();

              

             

                // open line
                var _Globale_Square_Point = new Point();

                // Copies each corner into _WhiteZone as a new Point value.
                for (int j = 0; j <= _Local_WhiteZone_Parts.Count - 1; j++)
                {

                    var _pt_added = new Point(_Local_WhiteZone_Parts[j].X, _Local_WhiteZone_Parts[j].Y);

                    _WhiteZone.Add(_pt_added);
                }

                // A margin list is copied only when it has at least four points, and only its
                // first four go into _WhiteZoneWithMargin.
                if (_Local_WhiteZoneWithMargin_Part.Count >= 4)
                {
                    _Globale_Square_Point = new Point(_Local_WhiteZoneWithMargin_Part[0].X, _Local_WhiteZoneWithMargin_Part[0].Y);

                    _WhiteZoneWithMargin.Add(_Globale_Square_Point);

                    _Globale_Square_Point = new Point(_Local_WhiteZoneWithMargin_Part[1].X, _Local_WhiteZoneWithMargin_Part[1].Y);

                    _WhiteZoneWithMargin.Add(_Globale_Square_Point);

                    _Globale_Square_Point = new Point(_Local_WhiteZoneWithMargin_Part[2].X, _Local_WhiteZoneWithMargin_Part[2].Y);

                    _WhiteZoneWithMargin.Add(_Globale_Square_Point);

                    _Globale_Square_Point = new Point(_Local_WhiteZoneWithMargin_Part[3].X, _Local_WhiteZoneWithMargin_Part[3].Y);

                    _WhiteZoneWithMargin.Add(_Globale_Square_Point);
                }

                return;


            }
          
          


        }

       

        // gestion du dessin --------------------------------------------------------




        private void Draw_Door_Sliding_Double(Graphics g, ref C_Sketch_Properties __C_Sketch_Properties, bool _SauvegardeImage = false, bool _Mettre_en_relief_si_selectionne = false)
        {
           
           
        }

        private void Draw_Door_Sliding(Graphics g, ref C_Sketch_Properties __C_Sketch_Properties, bool _SauvegardeImage = false, bool _Mettre_en_relief_si_selectionne = false)
        {
            
           
            

        }

        private void Draw_Door_Empty(Graphics g, ref C_Sketch_Properties __C_Sketch_Properties, bool _SauvegardeImage = false, bool _Mettre_en_relief_si_selectionne = false)
        {
            
           
        }


        public int Get_Door_Default_Opening_Length()
        {
          
            return 0;
        }

        private Point Get_Default_Door_Edge_Point(bool pIsRightEdge = true)
        {           
            // Défini l'était par défaut
            return new Point();
        }

        private void Draw_Door_Garage_Full(Graphics g, bool _SauvegardeImage = false, bool _Mettre_en_relief_si_selectionne = false)

        {

          
        }

        private void Draw_Door_Garage_Thick_Threshold(Graphics g, Point Point_1, Point Point_2, Pen style_pen, bool _SauvegardeImage = false, bool _Mettre_en_relief_si_selectionne = false)

        {
            
            
        }

      

        private void Draw_Door_Simple_Threshold(Graphics g, Pen pPen, Point Point_1, Point Point_2)

        {            
    
        }

        private void Draw_Door_Garage(Graphics g, ref C_Sketch_Properties __C_Sketch_Properties, bool _SauvegardeImage = false, bool _Mettre_en_relief_si_selectionne = false)
        {
           
           

        }

        private void Draw_Door_Double_Block(bool pIsRightEdge, Graphics g,  Point ptStart, Point ptEnd, ref C_Sketch_Properties __C_Sketch_Properties, bool p_Mettre_en_relief_si_selectionne, bool p_SauvegardeImage)
        {

            
        }

        private void Draw_Door_Double(Graphics g, ref C_Sketch_Properties __C_Sketch_Properties, bool _SauvegardeImage = false, bool _Mettre_en_relief_si_selectionne = false)
        {
           


        }

        public override void Draw_Shape(Graphics g, ref C_Sketch_Properties __C_Sketch_Properties, ref C_Sketch_Program_Parameters __C_Sketch_Program_Parameters, string _Nom_Calque_A_Tracer, bool _SauvegardeImage = false, bool _Mettre_en_relief_si_selectionne = false)
        {
           
            // par défaut on ne trace pas
            _Do_Not_Draw = true;

         
          
        }

     

      

       

        private RectangleF recttxt(Graphics g)
        {
            RectangleF rr0 = default(RectangleF);

            return rr0;
        }
       
        // Transformation forme
        public override void Drag_Shape(Point Pt)
        {    

        }

        /// <summary>
        /// Dispatches on the complementary hover property; only the garage door opening-length lock
        /// handle has its own case.
        /// </summary>
        public override void Resize_Shape(Point Pt, bool _Is_SelectionParSurvol)
        {

            // 0.5 détection
            switch (this.Mouse_Hover_ComplementaryProperty)
            {

                case _enum_Parameter_Symbol_Hover.Door_Garage_Opening_Length_Lock:

                  
                    break;


            }

        }

        public override void Update_Sketch_Dimension_Zone()
        {
          
           
        }

        // detection survol souris
        public override bool Test_Cursor_In_Shape(Point pt, int marge_autorisee, ref List<Point> _list_point_correspondants)
        {
           
            return true;
        }

        /// <summary>
        /// Dessin pour affichage en mode sélection: on considère qu'il n'y a aucune rotation
        /// </summary>
        /// <param name="graphic"></param>
        /// <param name="dessin"></param>
        /// <param name="marge"></param>
        public override void Draw_Shape_In_Selected_Mode(Graphics graphic, C__Sketch_Base_Shape dessin, double marge)
        {
          
        }

        // Actions utilisateur très spécifiques à cet objet !
        public override void Add_Point_Temporal(Point pt)
        {          
        }

        public override bool Add_Point_Permanent(ref System.Drawing.Point pt)
        {          

            return true;
        }
    }
}
