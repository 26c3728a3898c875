/*
 * Holds the state of a right-hand door symbol in the sketch: an opening angle with the start and
 * sweep angles derived from it, a fixed width, an optional construction typology, white-zone point
 * lists, mobile parts and an optional linked shape. Setting opening_angle passes the value through
 * Opening_Angle_Convert and then through the StartAngle and SweepAngle setters, and each setter
 * silently keeps its old value when the new one is outside its allowed range. Resize_Shape drives
 * interactive editing. It first runs the automatic angle handling, then reads its reference points
 * from the construction typology when one is set, or from the shape itself. When there is a linked
 * shape and no typology, it classifies that shape as colinear, parallel or perpendicular. A second
 * constructor builds the shape from a left door's base parameters.
 */
using System.Collections.Generic;
using System.Drawing;
using Torlavo.Mdl_Ressources;
using Mdl_Fonctions_Portes_Fenetres;


namespace Torlavo.Logiciel_Dessin
{
    /// <summary>
    /// Classe pour la porte coulissante seule
    /// </summary>

    partial class C_Shape_Door_Right : C__Sketch_Base_Shape
    {

        // Variables privées

        private double _StartAngle;
        /// <summary>
        /// Changed only through the SweepAngle setter, which enforces a window of -90 to 90.
        /// </summary>
        private double _SweepAngle;
        /// <summary>
        /// Starts at 0, so assigning 0 before any other value leaves StartAngle and SweepAngle
        /// untouched, because the setter only recomputes on a change.
        /// </summary>
        private int _opening_angle;
        /// <summary>
        /// Stored through Door_Fixed_Width without any range check.
        /// </summary>
        private int _door_fixed_Width;

        private Point _pt0_real_fixed_point;

        private Point _pt1_real_fixed_point;

        /// <summary>
        /// When set, Resize_Shape reads its reference points from this object instead of from the
        /// door itself, and skips the linked-shape classification.
        /// </summary>
        private C_Menuiserie_typologie_de_construction _construction_typology;

        private List<Point> _WhiteZone;

        private List<Point> _WhiteZoneWithMargin;

        private List<List<Point>> _mobile_parts_list;

        /// <summary>
        /// Linked shape. When null, Resize_Shape takes the unlinked branch; otherwise it is
        /// classified through Build_Object_Relationship unless a construction typology is set.
        /// </summary>
        public C__Sketch_Base_Shape Related_Shape;
        public List<Point> forme_liee_ligne_directrice;
       
        
        /// <summary>
        /// ouverture angle porte + face fermee
        /// </summary>
        private bool _Do_Not_Draw;


        // Initialisation et suppression -------------------------------------------
        public C_Shape_Door_Right( C__Sketch_Base_Shape_Parameters __Parametres_Defaut_Composants) : base(__Parametres_Defaut_Composants)
        {
        }     
      
        /// <summary>
        /// Reuses the base-shape parameters of the given left door so both shapes start from the
        /// same base settings; the door-specific fields here keep their defaults.
        /// </summary>
        public C_Shape_Door_Right( C_Shape_Door_Left __Composants, bool inverser_batant) : base(__Composants.Get_Sketch_Base_Shape_Parameter())
        {
           
            // Méthode exclusive pour dessin opposé
            //
            // Calcul à opérer pour que la forme liée reste dans la direction correcte quels que soient les mouvements effectuées sur la forme courante.

            // Traçage directionnel pour calcul de la forme liée

          
            
        }
        public int opening_angle
        {
            get
            {
            

                return _opening_angle;
            }
            set
            {             

                // Values outside 0 to 90, as tested by Is_Between_Both, are dropped without error
                // and the previous angle stays in force.
                if (!Mesure_Et_Echelle.Is_Between_Both(0, 90, value))
                {
                    // pas possible
                    return;
                }

                // la valeur doit être: 0, M_PI/4, M_PI/2, ou l'opposé de chacune de ces valeurs et multiples au-delà
                // angle suivant matière et hauteur !               

                // Calcul des propriétés des varaibles si changement
                if (value != _opening_angle)
                {

                    // The raw angle is stored first. The derived angles go through their property
                    // setters below, so the range checks there also apply to the converted values.
                    _opening_angle = value;

                    var _Values_Struct = __PUBLIC_FUNCTIONS.Opening_Angle_Convert(value); // On met la valeur d'entrée entre 0 et 90 via le module publics

                    // StartAngle is set before SweepAngle, and each setter rejects on its own. One
                    // can therefore take its new value while the other keeps its old one.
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

                // Accepts start angles from -190 to 440; anything else is ignored silently and the
                // old value is kept.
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

                // The sweep is limited to -90 to 90, a quarter turn either way; out-of-range
                // values leave the old sweep in place.
                if (!Mesure_Et_Echelle.Is_Between_Both(-90, 90, value))
                {
                    // pas possible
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
        /// The setter stores the caller's list reference, so later changes to that list show
        /// through WhiteZone.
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

        /// <summary>
        /// Each inner list is a separate group of points; the outer reference is stored as given.
        /// </summary>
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



        public void Get_White_Zone(ref C_Sketch_Properties __C_Sketch_Properties, ref C_Sketch_Program_Parameters __C_Sketch_Program_Parameters)
        {
           
        }

        private  Point Get_Default_Door_Edge_Point()
        {          

            return new Point();
        }

       


        // gestion du dessin --------------------------------------------------------



        public override void Draw_Shape(Graphics g, ref C_Sketch_Properties __C_Sketch_Properties, ref C_Sketch_Program_Parameters __C_Sketch_Program_Parameters, string _Nom_Calque_A_Tracer, bool _SauvegardeImage = false, bool _Mettre_en_relief_si_selectionne = false)
        {
           

        }


        private RectangleF recttxt(Graphics g)
        {
            // default(RectangleF) is the empty rectangle at the origin, with zero width and
            // height.
            RectangleF rr0 = default(RectangleF);

            return rr0;
        }

       
      

        // Transformation forme
        public override void Drag_Shape(Point Pt)
        {         

        }

        public override void Resize_Shape(Point Pt, bool _Is_SelectionParSurvol)
        {
            // Main branch, taken when the temporal shape type equals the hovered point property;
            // the angle is re-managed before any geometry is read.
            if (this._Type_Temporal_Shape == this.Mouse_Hover_Point_Property)
            {

                // calcul selon l'état
                Process_Automatic_Angle_Management();

                // Reference geometry comes from the construction typology when present, and from
                // this door otherwise. Either way, Points must hold at least three entries for the
                // calls below.
                C__Sketch_Base_Shape Base_Shape;
                if (construction_typology != null)
                {
                    Base_Shape = construction_typology;
                }
                else
                {
                    Base_Shape = this;
                }

                // Both branches pass the first three reference points to
                // Process_Relativity_After_Move; only the Position_Relative_To test tells them
                // apart.
                if (this.Position_Relative_To == Mouse_Hover_ComplementaryProperty)
                {

                    var _pt0 = Process_Relativity_After_Move(Base_Shape.Points[0], Base_Shape.Points[1], Base_Shape.Points[2]);
                   

                }
                else
                {

                    var _pt0 = Process_Relativity_After_Move(Base_Shape.Points[0], Base_Shape.Points[1], Base_Shape.Points[2]);
                   

                }

                // si pas de forme liée 
                if ((this.Related_Shape == null))
                {
                    // si pas relèché: on se base sur le point ctrl
                   
                }
                else
                {
                    // With a construction typology, the linked shape is not classified.
                    if ((construction_typology != null))
                    {                     

                    }
                    else
                    {

                        // forme liée selon Disposition

                        var _relation_courante = Build_Object_Relationship(Related_Shape);

                        // The relationship between this door and Related_Shape selects the
                        // handling. Any result other than colinear, parallel or perpendicular
                        // falls through the switch with no action.
                        switch (_relation_courante)
                        {

                            case _enum_shape_relationship.colinear:
                                
                                break;

                            case _enum_shape_relationship.parallel:
                                
                                break;

                            case _enum_shape_relationship.perpendicular:
                                
                                break;

                        }

                    }
                }


            }
            else if ((this.Position_Relative_To == Mouse_Hover_ComplementaryProperty))
            {
               
                // Vecteur à deux points

               
            }
            else
            {

                // Otherwise, the handle type chooses between the two ends of the opening-direction
                // line and the fixed-width handle.
                switch (this._Type_Temporal_Shape)
                {
                    // ============================ poignées du trait symbolisant l'angle d'ouverture / sens ==================
                    case _enum_Parameter_Symbol_Hover.Symbol_Door_Left_Pt0:
                        

                        break;

                    case _enum_Parameter_Symbol_Hover.Symbol_Door_Left_Pt1:
                        
                        break;
                        

                    case _enum_Parameter_Symbol_Hover.Door_Fixed_Width:

                        break;
                }
            }
        }

        public override void Update_Sketch_Dimension_Zone()
        {
          
           
        }

        // detection survol souris
        public override bool Test_Cursor_In_Shape(Point pt, int marge_autorisee, ref List<Point> _list_point_correspondants)
        {
           
            // Reports a hit for every point, without reading the margin or touching the
            // matched-point list.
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
