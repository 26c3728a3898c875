/*
 * Holds the editable state of one sketch: its layers, zoom and scale, wall-thickness options,
 * title and background, the shapes being drawn, hovered, selected or dragged, two cursors, and
 * three off-screen images each paired with a Graphics that draws into it. Almost every property
 * setter also sets Buffer_Need_Refresh to true, so changing a setting marks the buffers stale
 * without redrawing anything. Among these members, only the constructor sets that flag back to
 * false. The constructor builds the buffers with CreateEmptyImage, and Initialiser_Buffer rebuilds
 * them later from the current size, resolution and background colour.
 * Origine_Outil_Carrez_Avancement searches the current layer for one imported shape type, and
 * C_Sketch_Shape_Type supplies translated shape names.
 */
using Torlavo.Virtualisation;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace Torlavo.Logiciel_Dessin
{
    partial class C_Sketch_Properties
    {
        /// <summary>
        /// Layers of the sketch. Layers_List can replace this list, and unlike most setters here it
        /// does not raise Buffer_Need_Refresh.
        /// </summary>
        List<C_Sketch_Layer> _Layers_List;
        List<C_General_Plan_Images> _Sketch_Images_List;
        /// <summary>
        /// Another name for _Sketch_Images_List. It is null after construction, and assigning it
        /// does not raise Buffer_Need_Refresh.
        /// </summary>
        public List<C_General_Plan_Images> Lst_Images_BD_Rep_Plan 
        {
            get { return _Sketch_Images_List; }
            set {_Sketch_Images_List = value;} 
        }
        /// <summary>
        /// Still null when the constructor finishes. Origine_Outil_Carrez_Avancement reads its
        /// Dico_ShapesList, so a layer must be assigned through Layer_CurrentLayer before that
        /// call.
        /// </summary>
        C_Sketch_Layer _Layer_CurrentLayer;
        bool _Sketch_Is_Modified;
        bool _Backgroud_Is_Displayed;
        double _ZoomValue;
        /// <summary>
        /// Written only by the constructor, which sets it to 0, and exposed read-only through
        /// Origin_Point.
        /// </summary>
        int _Origin_Point;
        double _Scale;
        string _Scale_Unit;
        bool _Scale_Is_Displayed;
        /// <summary>
        /// The external, internal and maximum widths start from
        /// Class_Constantes_Sketch.Trace_Default. The constructor does not set
        /// _Thickness_Walls_Color, so it holds default(Color) until a caller assigns it.
        /// </summary>
        bool _Thickness_Walls_DoNot_ignore_Lines_Width;
        int _Thickness_Walls_Width_External;
        int _Thickness_Walls_Width_Internal;
        /// <summary>
        /// This is a public field rather than a property, so assigning it does not raise the
        /// refresh flag that the neighbouring properties raise.
        /// </summary>
        public int Thickness_Walls_Maximum_Width;
        Color _Thickness_Walls_Color;
        bool _Thickness_Walls_Manual_Width;
        int _Height;
        int _Width;
        int _ResolutionHoriz;
        int _ResolutionVert;
        /// <summary>
        /// Starts at 15. Multiplied by ScanLines_Interval, it gives Scale_Unit_In_Pixel.
        /// </summary>
        int _Scale_Grid_Cell_Size;
        string _Title_Name;
        bool _Title_Is_Displayed;
        Color _Backgroud_Color;
        bool _Buffer_Final_Components_Active;

        /// <summary>
        /// Three off-screen images, each with its own Graphics. The main buffer is filled with
        /// c_Sketch_Couleur_Fond, the final-components image starts transparent, and the report
        /// image starts white. A Graphics keeps drawing into the image it was created from, so each
        /// image and its Graphics are replaced together.
        /// </summary>
        Image _m_BufferBitmap;
        Image _Buffer_Final_Components_Bitmap;
        Graphics _m_BufferGraphics;
        Graphics _Buffer_Final_Components_Graphics;
        Image _Buffer_ImageReport_Bitmap;
        Graphics _Buffer_ImageReport_Graphics;
        /// <summary>
        /// The report buffer starts inactive, while the final-components buffer starts active.
        /// </summary>
        bool _Buffer_ImageReport_Active;
        bool _Buffer_Need_Refresh;

        C_General_Plan _Links_VDossierClient;
        bool _Is_Sketch_For_FloorPlan;
        bool _Is_Sketch_From_LICIELV3;
        /// <summary>
        /// Two names read this single field: the method Thickness_Walls_Mode_Activated() and the
        /// property Is_Mode_Plan_Toujours. Only the property can write it.
        /// </summary>
        bool _Thickness_Walls_Mode_Activated;
        bool _Preview_For_Report;
        bool _Thickness_Walls_Mode_Activated_For_PrintingOnly;
        bool _View_3D_Activated;
        bool _Dimensions_Is_Displayed_Mode;
        int _CREP_Lettering_Font_Size;

        C_Sketch_HistoryTrace _Plan_HistoriqueTrace;
        Image _Backgroud_Image;

        //Drawing
        C__Sketch_Base_Shape _Current_Shape_Drawing;

        //HOVER
        C__Sketch_Base_Shape _Current_Shape_Hovered;
        C__Sketch_Base_Shape _Current_Shape_Owner;

        //Options Shapes
        VIBlend.WinForms.Controls.vButton _Last_Selected_Shape_Button;

        //Edit Shapes
        List<C__Sketch_Base_Shape> _Shapes_Selected_List;
        /// <summary>
        /// These are public fields, so changing them does not raise Buffer_Need_Refresh. The
        /// constructor sets the main point to (-1000, -1000), sets both flags to false and gives
        /// the rectangle zero size.
        /// </summary>
        public Point Shapes_Selected_Mark_MainPoint;
        public bool Shapes_Selected_Mark_Rectangle_FirstPoint;
        public bool Shapes_Selected_Mark_Rectangle_LastPoint;
        public Rectangle Shapes_Selected_Mark_Rectangle;

        //Edit Shapes DRAGG
        C__Sketch_Base_Shape _Shapes_Dragg_Point;
        /// <summary>
        /// Drag state, also held in public fields, so writes do not raise the refresh flag. Both
        /// drag flags start false, the before-move point list starts empty, and the rectangles
        /// start at zero size.
        /// </summary>
        public Rectangle Shapes_Dragged_Mark_Rectangle_Shape;
        public Rectangle Shapes_Selected_Mark_Rectangle_Surounded_Shape;
        public Rectangle Shapes_Dragged_Mark_Rectangle_MovingPoint;
        public bool Shapes_Dragged_Is_Shape_Dragged;
        public bool Shapes_Dragged_Is_Point_Dragged;
        public List<Point> Shapes_Dragged_Shape_Points_BeforeMove_List;
        public Point e_Sketch_Latest_Point;
        /// <summary>
        /// Both cursors are created in the constructor from resource images, at the resolution
        /// passed to it.
        /// </summary>
        public Cursor Cursor_WhiteCursor;
        public Cursor Cursor_RotationCursor;
        public C_Translation_Imported_Room Shapes_Dragged_ImportedPiece;

        //grid adjusted
        int _Selected_Point_ReferenceNumber;
        /// <summary>
        /// Both start at (-1000, -1000), the same value the constructor gives e_Sketch_Latest_Point
        /// and Shapes_Selected_Mark_MainPoint.
        /// </summary>
        public Point GridAdjusted_PointX;
        public Point GridAdjusted_PointY;

        //Rounded shape
        C_Shapes_To_Be_Rounded _Shapes_To_Be_Rounded;

        //2DSketch Lettering CREP
        C__Sketch_Base_Shape _Shapes_To_Be_Lettered_CREP;

        //Surfaces preview as per management main window
        public bool Preview_Displayed_Surfaces;

        //List of shapes visible on 3D view
        public List<C_Sketch_Structure_Layers> Shapes_3D_Elements;

        Bitmap Creer_ImageVide_mybitmap;
        Graphics Creer_ImageVide_graph;

        /// <summary>
        /// The order of steps matters. Height, Width and both resolutions are stored before any
        /// buffer is created, because CreateEmptyImage is called with this instance's
        /// ResolutionHoriz and ResolutionVert. Most settings are assigned through their properties,
        /// so each assignment also raises Buffer_Need_Refresh.
        /// </summary>
        public C_Sketch_Properties(int __Hauteur_px, int __Largeur_px, int __ResolutionH, int __ResolutionV, double __Echelle, ref Color __Couleur, string __Echelle_Unite)
        {
            _Layers_List = new List<C_Sketch_Layer>();
            this.Sketch_Is_Modified = false;
            this.Backgroud_Is_Displayed = true;
            this.ZoomValue = 1;
            this._Origin_Point = 0;
            this.Scale = __Echelle;
            this.Scale_Unit = __Echelle_Unite;
            this.Scale_Is_Displayed = true;
            this.Thickness_Walls_DoNot_ignore_Lines_Width = false;
            this.Thickness_Walls_Width_External = Class_Constantes_Sketch.Trace_Default.Width_ExternalWalls;
            this.Thickness_Walls_Width_Internal = Class_Constantes_Sketch.Trace_Default.Width_InternalWalls;
            this.Thickness_Walls_Maximum_Width = Class_Constantes_Sketch.Trace_Default.Maximum_WallThickness;
            this._Thickness_Walls_Mode_Activated = false;
            this.Thickness_Walls_Mode_Activated_For_PrintingOnly = false;
            this.Thickness_Walls_Manual_Width = false;
            this.Height = __Hauteur_px;
            this.Width = __Largeur_px;
            this.ResolutionHoriz = __ResolutionH;
            this.ResolutionVert = __ResolutionV;
            this.Scale_Grid_Cell_Size = 15;
            // The default title text is French for "untitled plan".
            this.Titre_Plan = "Plan sans titre";
            this.Title_Is_Displayed = true;
            this.Backgroud_Color = Color.White;

            // The drawing, hover and owner shapes start null. Each of these setters raises
            // Buffer_Need_Refresh.
            this.Current_Shape_Drawing = null;
            this.Current_Shape_Hovered = null;
            this.Current_Shape_Owner = null;
            this.Selected_Point_ReferenceNumber = 0;

            this.Last_Selected_Shape_Button = null;
            this.Shapes_Selected_List = new List<C__Sketch_Base_Shape>();
            this.Shapes_Dragg_Point = null;
            this.Shapes_Selected_Mark_Rectangle = new Rectangle(0, 0, 0, 0);
            this.e_Sketch_Latest_Point = new Point(-1000, -1000);
            this.Shapes_Selected_Mark_Rectangle_Surounded_Shape = new Rectangle(0, 0, 0, 0);
            this.Shapes_Selected_Mark_MainPoint = new Point(-1000, -1000);
            this.Shapes_Selected_Mark_Rectangle_FirstPoint = false;
            this.Shapes_Selected_Mark_Rectangle_LastPoint = false;
            // Builds the main buffer through the m_BufferBitmap property, then a Graphics on that
            // image. Both setters raise the refresh flag.
            this.m_BufferBitmap = CreateEmptyImage(this.Largeur_Bitmap, this.Hauteur_Bitmap, this.c_Sketch_Couleur_Fond, this.ResolutionHoriz, this.ResolutionVert);
            this.BufferGraphics = Graphics.FromImage(this.m_BufferBitmap);

            this.Shapes_Dragged_Shape_Points_BeforeMove_List = new List<Point>();
            this.Shapes_Dragged_Mark_Rectangle_Shape = new Rectangle(0, 0, 0, 0);
            this.Shapes_Dragged_Is_Shape_Dragged = false;
            this.Shapes_Dragged_Is_Point_Dragged = false;
            this.Shapes_Dragged_Mark_Rectangle_MovingPoint = new Rectangle(0, 0, 0, 0);
            this.Shapes_Dragged_ImportedPiece = null;
            // Each cursor is built the same way: load a resource image, give it the sketch
            // resolution, turn it into an icon handle with GetHicon, and wrap that handle in a
            // Cursor. The local mybitmap is reused for the second image.
            System.Drawing.Bitmap mybitmap = new Bitmap(Class_Constantes_Sketch.Image_Resources.Image_Cursor_White);
            mybitmap.SetResolution(__ResolutionH, __ResolutionV);
            this.Cursor_WhiteCursor = new System.Windows.Forms.Cursor(mybitmap.GetHicon());
            mybitmap = new Bitmap(Class_Constantes_Sketch.Image_Resources.Curseur_Image_Rotation);
            mybitmap.SetResolution(__ResolutionH, __ResolutionV);
            this.Cursor_RotationCursor = new System.Windows.Forms.Cursor(mybitmap.GetHicon());

            this.GridAdjusted_PointX = new Point(-1000, -1000);
            this.GridAdjusted_PointY = new Point(-1000, -1000);
            // Cleared here, but setters called below, starting with Links_VDossierClient and
            // Is_Sketch_For_FloorPlan, set it back to true. A new instance therefore finishes
            // construction with Buffer_Need_Refresh true.
            this.Buffer_Need_Refresh = false;
            this._Shapes_To_Be_Rounded = null;
            this._Shapes_To_Be_Lettered_CREP = null;
            this.Links_VDossierClient = null;
            this.Is_Sketch_For_FloorPlan = false;
            this.Is_Sketch_From_LICIELV3 = false;
            this.Dimensions_Is_Displayed_Mode = false;
            this.Preview_Displayed_Surfaces = false;
            this.View_3D_Activated = false;

            this.CREP_Lettering_Font_Size = 30;

            this.Plan_HistoriqueTrace = new C_Sketch_HistoryTrace();

            this.Shapes_3D_Elements = new List<C_Sketch_Structure_Layers>();

            // Left null, so Lst_Images_BD_Rep_Plan returns null until a list is assigned.
            _Sketch_Images_List = null;
            this._Buffer_Final_Components_Active = true;
            // The main buffer and its Graphics are created again here by writing the backing
            // fields directly. The image and Graphics made through the properties above are
            // replaced by a new pair with the same size, colour and resolution, and the instance
            // keeps this pair.
            this._m_BufferBitmap = CreateEmptyImage(this.Largeur_Bitmap, this.Hauteur_Bitmap, this.c_Sketch_Couleur_Fond, this.ResolutionHoriz, this.ResolutionVert);
            this._Buffer_Final_Components_Bitmap = CreateEmptyImage(this.Largeur_Bitmap, this.Hauteur_Bitmap, Color.Transparent, this.ResolutionHoriz, this.ResolutionVert);
            // Each Graphics is created after its image and gets that image back through the
            // property getter, which returns the field just written.
            this._m_BufferGraphics = Graphics.FromImage(this.m_BufferBitmap);
            this._Buffer_Final_Components_Graphics = Graphics.FromImage(this.Buffer_Final_Components_Bitmap);

            this._Buffer_ImageReport_Active = false;
            // The report buffer starts white whatever background colour the main buffer uses.
            this._Buffer_ImageReport_Bitmap = CreateEmptyImage(this.Largeur_Bitmap, this.Hauteur_Bitmap, Color.White, this.ResolutionHoriz, this.ResolutionVert);
            this._Buffer_ImageReport_Graphics = Graphics.FromImage(this.Buffer_ImageReport_Bitmap);
        }

        public List<C_Sketch_Layer> Layers_List
        {
            get { return _Layers_List; }
            set { _Layers_List = value; }
        }
        public C_Sketch_Layer Layer_CurrentLayer
        {
            get { return _Layer_CurrentLayer; }
            set { _Layer_CurrentLayer = value; }
        }
        public bool Sketch_Is_Modified
        {
            get { return _Sketch_Is_Modified; }
            set { _Sketch_Is_Modified = value; }
        }
        public bool Backgroud_Is_Displayed
        {
            get { return _Backgroud_Is_Displayed; }
            set { _Backgroud_Is_Displayed = value; Buffer_Need_Refresh = true; }
        }
        /// <summary>
        /// A plain flag with no side effect of its own. The other setters assign true without
        /// comparing old and new values, so assigning a property its current value still marks the
        /// buffers stale.
        /// </summary>
        public bool Buffer_Need_Refresh
        {
            get { return _Buffer_Need_Refresh; }
            set
            {
                _Buffer_Need_Refresh = value;
            }
        }
        public bool Buffer_Final_Components_Active
        {
            get { return _Buffer_Final_Components_Active; }
            set
            {
                _Buffer_Final_Components_Active = value;
                Buffer_Need_Refresh = true;
            }
        }
        /// <summary>
        /// The value is stored as given, with no range check, and the flag is raised.
        /// </summary>
        public double ZoomValue
        {
            get { return _ZoomValue; }
            set { _ZoomValue = value; Buffer_Need_Refresh = true; }
        }
        /// <summary>
        /// Read-only. The constructor sets the backing field to 0.
        /// </summary>
        public int Origin_Point
        {
            get { return _Origin_Point; }
        }
        public double Scale
        {
            get { return _Scale; }
            set { _Scale = value ; Buffer_Need_Refresh = true; } 
        }
        public string Scale_Unit
        {
            get { return _Scale_Unit; }
            set { _Scale_Unit = value; Buffer_Need_Refresh = true; }
        }
        public bool Scale_Is_Displayed
        {
            get { return _Scale_Is_Displayed; }
            set { _Scale_Is_Displayed = value; Buffer_Need_Refresh = true; }
        }
        /// <summary>
        /// Changing Height or Width only raises the flag. The buffer images keep their size until
        /// Initialiser_Buffer or a buffer setter replaces them.
        /// </summary>
        public int Height
        {
            get { return _Height; }
            set { _Height = value; Buffer_Need_Refresh = true; }
        }
        public int Width
        {
            get { return _Width; }
            set { _Width = value; Buffer_Need_Refresh = true; }
        }
        /// <summary>
        /// Like Height and Width, changing the resolution only raises the flag. Existing images
        /// keep the resolution they were created with until they are rebuilt.
        /// </summary>
        public int ResolutionHoriz
        {
            get { return _ResolutionHoriz; }
            set { _ResolutionHoriz = value; Buffer_Need_Refresh = true; }
        }
        public int ResolutionVert
        {
            get { return _ResolutionVert; }
            set { _ResolutionVert = value; Buffer_Need_Refresh = true; }
        }
        public int Scale_Grid_Cell_Size
        {
            get { return _Scale_Grid_Cell_Size; }
            set { _Scale_Grid_Cell_Size = value; Buffer_Need_Refresh = true; }
        }
        /// <summary>
        /// Backed by _Title_Name. The constructor starts it at the French default title.
        /// </summary>
        public string Titre_Plan
        {
            get { return _Title_Name; }
            set { _Title_Name = value; Buffer_Need_Refresh = true; }
        }
        public bool Title_Is_Displayed
        {
            get { return _Title_Is_Displayed; }
            set { _Title_Is_Displayed = value; Buffer_Need_Refresh = true; }
        }
        public bool Thickness_Walls_Manual_Width
        {
            get { return _Thickness_Walls_Manual_Width; }
            set { _Thickness_Walls_Manual_Width = value; Buffer_Need_Refresh = true; }
        }
        public Color Backgroud_Color
        {
            get { return _Backgroud_Color; }
            set { _Backgroud_Color = value; Buffer_Need_Refresh = true; }
        }
        public bool Thickness_Walls_DoNot_ignore_Lines_Width
        {
            get { return _Thickness_Walls_DoNot_ignore_Lines_Width; }
            set { _Thickness_Walls_DoNot_ignore_Lines_Width = value; Buffer_Need_Refresh = true; }
        }
        public Color Thickness_Walls_Color
        {
            get { return _Thickness_Walls_Color; }
            set { _Thickness_Walls_Color = value; Buffer_Need_Refresh = true; }
        }
        public int Thickness_Walls_Width_External
        {
            get { return _Thickness_Walls_Width_External; }
            set { _Thickness_Walls_Width_External = value; Buffer_Need_Refresh = true; }
        }
        public bool Dimensions_Is_Displayed_Mode
        {
            get { return _Dimensions_Is_Displayed_Mode; }
            set { _Dimensions_Is_Displayed_Mode = value; Buffer_Need_Refresh = true; }
        }
        public int Thickness_Walls_Width_Internal
        {
            get { return _Thickness_Walls_Width_Internal; }
            set { _Thickness_Walls_Width_Internal = value; Buffer_Need_Refresh = true; }
        }
        /// <summary>
        /// Replacing this image does not replace BufferGraphics, which still draws into the old
        /// image. Assign both together, as Initialiser_Buffer does.
        /// </summary>
        public Image m_BufferBitmap
        {
            get { return _m_BufferBitmap; }
            set { _m_BufferBitmap = value; Buffer_Need_Refresh = true; }
        }
        public Image Buffer_Final_Components_Bitmap
        {
            get { return _Buffer_Final_Components_Bitmap; }
            set { _Buffer_Final_Components_Bitmap = value ; Buffer_Need_Refresh = true; }
        }
        public Graphics Buffer_Final_Components_Graphics
        {
            get { return _Buffer_Final_Components_Graphics; }
            set { _Buffer_Final_Components_Graphics = value ; Buffer_Need_Refresh = true; }
        }
        public Graphics BufferGraphics
        {
            get { return _m_BufferGraphics; }
            set { _m_BufferGraphics = value; Buffer_Need_Refresh = true; }
        }
        public C_General_Plan Links_VDossierClient
        {
            get { return _Links_VDossierClient; }
            set { _Links_VDossierClient = value; Buffer_Need_Refresh = true; }
        }
        public bool Is_Sketch_For_FloorPlan
        {
            get { return _Is_Sketch_For_FloorPlan; }
            set { _Is_Sketch_For_FloorPlan = value; Buffer_Need_Refresh = true; }
        }
        public bool Is_Sketch_From_LICIELV3
        {
            get { return _Is_Sketch_From_LICIELV3; }
            set { _Is_Sketch_From_LICIELV3 = value; Buffer_Need_Refresh = true; }
        }
        /// <summary>
        /// Setting this property does not raise Buffer_Need_Refresh. The constructor gives it a
        /// fresh C_Sketch_HistoryTrace.
        /// </summary>
        public C_Sketch_HistoryTrace Plan_HistoriqueTrace
        {
            get { return _Plan_HistoriqueTrace; }
            set { _Plan_HistoriqueTrace = value; }
        }

        public C__Sketch_Base_Shape Current_Shape_Drawing
        {
            get { return _Current_Shape_Drawing; }
            set { _Current_Shape_Drawing = value; Buffer_Need_Refresh = true; }
        }
        public C__Sketch_Base_Shape Current_Shape_Hovered
        {
            get { return _Current_Shape_Hovered; }
            set { _Current_Shape_Hovered = value; Buffer_Need_Refresh = true; }
        }
        public C__Sketch_Base_Shape Current_Shape_Owner
        {
            get { return _Current_Shape_Owner; }
            set { _Current_Shape_Owner = value; Buffer_Need_Refresh = true; }
        }
        public VIBlend.WinForms.Controls.vButton Last_Selected_Shape_Button
        {
            get { return _Last_Selected_Shape_Button; }
            set { _Last_Selected_Shape_Button = value; Buffer_Need_Refresh = true; }
        }
        /// <summary>
        /// Only assigning a whole new list raises the flag. Adding or removing items through the
        /// getter does not.
        /// </summary>
        public List<C__Sketch_Base_Shape> Shapes_Selected_List
        {
            get { return _Shapes_Selected_List; }
            set { _Shapes_Selected_List = value; Buffer_Need_Refresh = true; }
        }
        public C__Sketch_Base_Shape Shapes_Dragg_Point
        {
            get { return _Shapes_Dragg_Point; }
            set { _Shapes_Dragg_Point = value; Buffer_Need_Refresh = true; }
        }
        //Rounded shapes
        public C_Shapes_To_Be_Rounded Shapes_To_Be_Rounded
        {
            get { return _Shapes_To_Be_Rounded; }
            set { _Shapes_To_Be_Rounded = value; Buffer_Need_Refresh = true; }
        }

        //2DSketch Lettering
        public C__Sketch_Base_Shape Shapes_To_Be_Lettered_CREP
        {
            get { return _Shapes_To_Be_Lettered_CREP; }
            set { _Shapes_To_Be_Lettered_CREP = value; Buffer_Need_Refresh = true; }
        }
        public int Selected_Point_ReferenceNumber
        {
            get { return _Selected_Point_ReferenceNumber; }
            set { _Selected_Point_ReferenceNumber = value; Buffer_Need_Refresh = true; }
        }
        //preview sketch for report printing
        public bool Buffer_ImageReport_Active
        {
            get { return _Buffer_ImageReport_Active; }
            set { _Buffer_ImageReport_Active = value; Buffer_Need_Refresh = true; }
        }
        public Image Buffer_ImageReport_Bitmap
        {
            get { return _Buffer_ImageReport_Bitmap; }
            set { _Buffer_ImageReport_Bitmap = value; Buffer_Need_Refresh = true; }
        }
        public Graphics Buffer_ImageReport_Graphics
        {
            get { return _Buffer_ImageReport_Graphics; }
            set { _Buffer_ImageReport_Graphics = value; Buffer_Need_Refresh = true; }
        }
        /// <summary>
        /// Returns _Thickness_Walls_Mode_Activated, the same field behind Is_Mode_Plan_Toujours.
        /// That property is the only way to change the field after construction.
        /// </summary>
        public bool Thickness_Walls_Mode_Activated()
        {
            return this._Thickness_Walls_Mode_Activated;
        }        

        /// <summary>
        /// Like View_3D_Activated, this setter stores the value without raising
        /// Buffer_Need_Refresh.
        /// </summary>
        public bool Preview_For_Report
        {
            get { return _Preview_For_Report; }
            set { _Preview_For_Report = value; }
        }
        /// <summary>
        /// Reads and writes _Thickness_Walls_Mode_Activated, and raises the flag when written.
        /// </summary>
        public bool Is_Mode_Plan_Toujours
        {
            get { return _Thickness_Walls_Mode_Activated; }
            set { _Thickness_Walls_Mode_Activated = value; Buffer_Need_Refresh = true; }
        }
        public bool Thickness_Walls_Mode_Activated_For_PrintingOnly
        {
            get { return _Thickness_Walls_Mode_Activated_For_PrintingOnly; }
            set { _Thickness_Walls_Mode_Activated_For_PrintingOnly = value; Buffer_Need_Refresh = true; }
        }
        public bool View_3D_Activated
        {
            get { return _View_3D_Activated; }
            set { _View_3D_Activated = value;}
        }
        public int CREP_Lettering_Font_Size
        {
            get { return _CREP_Lettering_Font_Size; }
            set { _CREP_Lettering_Font_Size = value; Buffer_Need_Refresh = true; }
        }
        // securité :
        public void Initialiser_Buffer()
        {
            // Rebuilds all three buffers from the current Largeur_Bitmap, Hauteur_Bitmap,
            // c_Sketch_Couleur_Fond and resolutions, discarding whatever was drawn on them. Each
            // image is assigned before its Graphics is created, so every Graphics wraps the new
            // image; reversed, drawing would go to the old one. Every assignment raises
            // Buffer_Need_Refresh.
            this.m_BufferBitmap = CreateEmptyImage(this.Largeur_Bitmap, this.Hauteur_Bitmap, this.c_Sketch_Couleur_Fond, this.ResolutionHoriz, this.ResolutionVert);
            this.Buffer_Final_Components_Bitmap = CreateEmptyImage(this.Largeur_Bitmap, this.Hauteur_Bitmap, Color.Transparent, this.ResolutionHoriz, this.ResolutionVert);
            this.BufferGraphics = Graphics.FromImage(this.m_BufferBitmap);
            this.Buffer_Final_Components_Graphics = Graphics.FromImage(this.Buffer_Final_Components_Bitmap);

			// The report image is refilled with white, not with the background colour used by the
			// main buffer.
			this.Buffer_ImageReport_Bitmap =  CreateEmptyImage(this.Largeur_Bitmap, this.Hauteur_Bitmap, Color.White, this.ResolutionHoriz, this.ResolutionVert);
			this.Buffer_ImageReport_Graphics =  Graphics.FromImage(this.Buffer_ImageReport_Bitmap);
        }
        /// <summary>
        /// Creates a _w by _h bitmap, stores the given resolution on it, and fills its whole area
        /// with Couleur. When Couleur is Color.Transparent, a new bitmap's pixels are already fully
        /// transparent, so the fill leaves the image fully transparent. The caller receives the
        /// bitmap and becomes responsible for it.
        /// </summary>
        internal Image CreateEmptyImage(int _w, int _h, Color Couleur, float _resolutionH, float _resolutionV)
        {
            //on déclare un bitmap

            Bitmap mybitmap;

            // on definit sa taille

            mybitmap =
            new Bitmap(_w, _h);

            // on definit sa résolution

            mybitmap.SetResolution
            (_resolutionH, _resolutionV);

            Brush mybrush; // un brush pour le fond
            Graphics g; // gfx pour dessiner

            // gfx -> image (mybitmap)
            g = Graphics.FromImage(mybitmap);

            // on définit le brush pour le fond
            mybrush = new SolidBrush(Couleur);

            // on rempli l'intérieur
            g.FillRectangle(mybrush,
               new Rectangle(0, 0, mybitmap.Width, mybitmap.Height));

            // The brush is disposed as soon as the fill is done.
            mybrush.Dispose();

            // on renvoie l'image
            return mybitmap;
        }
        internal void Draw_Sketch_Scale(Graphics g)
        {
        }
        /// <summary>
        /// Grid cell size times ScanLines_Interval. For example, a cell size of 15 with a
        /// ScanLines_Interval of 2 gives 30.
        /// </summary>
        public double Scale_Unit_In_Pixel
        {
            get { return this.Scale_Grid_Cell_Size * this.ScanLines_Interval; }
        }
        /// <summary>
        /// The factor 0.8 / 0.8 equals 1, so this returns the same value as Scale_Unit_In_Pixel: 30
        /// in the example of 15 and 2.
        /// </summary>
        public double Scale_CorrectionScale_LICIELV3
        {
            get { return this.Scale_Grid_Cell_Size * this.ScanLines_Interval * (0.8 / 0.8); }
        }
        /// <summary>
        /// Callers always receive null from this method.
        /// </summary>
        internal string Export_Properties_To_XML()
        {
            string w_return = null;
            return w_return;
        }
        /// <summary>
        /// Searches every shape list of the current layer for the first shape whose Shape_Type
        /// equals Class_Constantes_Sketch.Shape_Type.ImportCarrez__Is_From_Plan_Avacement. On a
        /// match it sets the ref flag and returns that shape's first point.
        /// </summary>
        public Point Origine_Outil_Carrez_Avancement(ref Boolean _presence_Origine_Outil_Carrez_Avancement)
        {
            Torlavo.Logiciel_Dessin.C__Sketch_Base_Shape _Shape;
            // The dictionary's enumeration order decides which shape wins when several have this
            // type. The search stops at the first one found.
            foreach (KeyValuePair<string, List<Torlavo.Logiciel_Dessin.C__Sketch_Base_Shape>> kvp in this._Layer_CurrentLayer.Dico_ShapesList)
            {
                foreach (Torlavo.Logiciel_Dessin.C__Sketch_Base_Shape current in kvp.Value)
                {
                    _Shape = current;
                    if (_Shape.Shape_Type == Class_Constantes_Sketch.Shape_Type.ImportCarrez__Is_From_Plan_Avacement)
                    {
                        // The flag is only ever set to true here. Callers must initialise it to
                        // false to tell a miss from a hit.
                        _presence_Origine_Outil_Carrez_Avancement = true;
                        return (Point)_Shape.PointsFromBeginningToEnd[0];
                    }
                }
            }
            // When no shape matches, returns (0, 0) and leaves the ref flag as the caller set it.
            // A real point at (0, 0) looks the same, so check the flag rather than the point.
            return new Point();
        }


    }
    /// <summary>
    /// Translated display names for shape kinds, each fetched from Class_Multilingue.Traduction
    /// with this class's name and its own three-digit key. The lookups run once, during static
    /// initialisation before first use, so the strings reflect the language active at that moment.
    /// The fields are public and not readonly, so any code can overwrite them.
    /// </summary>
    class C_Sketch_Shape_Type
    {
        /// <summary>
        /// Each field uses a distinct key. Reusing a key would give two shape kinds the same text.
        /// </summary>
        public static string Point = Class_Multilingue.Traduction(typeof(C_Sketch_Shape_Type).Name, "001");
        public static string Compass = Class_Multilingue.Traduction(typeof(C_Sketch_Shape_Type).Name, "002");
        public static string Line = Class_Multilingue.Traduction(typeof(C_Sketch_Shape_Type).Name, "003");
        public static string LineDimension = Class_Multilingue.Traduction(typeof(C_Sketch_Shape_Type).Name, "004");
        public static string Wall = Class_Multilingue.Traduction(typeof(C_Sketch_Shape_Type).Name, "005");
        public static string WallExt = Class_Multilingue.Traduction(typeof(C_Sketch_Shape_Type).Name, "006");
        public static string Arrow = Class_Multilingue.Traduction(typeof(C_Sketch_Shape_Type).Name, "007");
        public static string LinePencil = Class_Multilingue.Traduction(typeof(C_Sketch_Shape_Type).Name, "008");
        public static string Circle = Class_Multilingue.Traduction(typeof(C_Sketch_Shape_Type).Name, "009");
        public static string Texte = Class_Multilingue.Traduction(typeof(C_Sketch_Shape_Type).Name, "010");
        public static string Rectangle = Class_Multilingue.Traduction(typeof(C_Sketch_Shape_Type).Name, "011");
        public static string Ray = Class_Multilingue.Traduction(typeof(C_Sketch_Shape_Type).Name, "012");
        public static string DoorRight = Class_Multilingue.Traduction(typeof(C_Sketch_Shape_Type).Name, "013");
        public static string DoorLeft = Class_Multilingue.Traduction(typeof(C_Sketch_Shape_Type).Name, "014");
        public static string DoorSpecific = Class_Multilingue.Traduction(typeof(C_Sketch_Shape_Type).Name, "015");
        public static string Window = Class_Multilingue.Traduction(typeof(C_Sketch_Shape_Type).Name, "016");
        public static string Stair = Class_Multilingue.Traduction(typeof(C_Sketch_Shape_Type).Name, "017");
        public static string Stair_Spiral = Class_Multilingue.Traduction(typeof(C_Sketch_Shape_Type).Name, "018");
        public static string Stair_Quarter = Class_Multilingue.Traduction(typeof(C_Sketch_Shape_Type).Name, "019");
        public static string Stair_Half = Class_Multilingue.Traduction(typeof(C_Sketch_Shape_Type).Name, "020");
        public static string Sector = Class_Multilingue.Traduction(typeof(C_Sketch_Shape_Type).Name, "021");
        public static string Pie = Class_Multilingue.Traduction(typeof(C_Sketch_Shape_Type).Name, "022");
        public static string Arc = Class_Multilingue.Traduction(typeof(C_Sketch_Shape_Type).Name, "023");
        public static string Image = Class_Multilingue.Traduction(typeof(C_Sketch_Shape_Type).Name, "024");
        public static string ImportCarrez = Class_Multilingue.Traduction(typeof(C_Sketch_Shape_Type).Name, "025");
        public static string Polygon = Class_Multilingue.Traduction(typeof(C_Sketch_Shape_Type).Name, "026");
        public static string FloodFill = Class_Multilingue.Traduction(typeof(C_Sketch_Shape_Type).Name, "027");
        public static string Translation = Class_Multilingue.Traduction(typeof(C_Sketch_Shape_Type).Name, "028");
        public static string TranslationPoint = Class_Multilingue.Traduction(typeof(C_Sketch_Shape_Type).Name, "029");
        public static string SelectionMultiple = Class_Multilingue.Traduction(typeof(C_Sketch_Shape_Type).Name, "030");
        /// <summary>
        /// Origine_Outil_Carrez_Avancement compares shapes against
        /// Class_Constantes_Sketch.Shape_Type.ImportCarrez__Is_From_Plan_Avacement, not against
        /// this field.
        /// </summary>
        public static string ImportCarrez__Is_From_Plan_Avacement = Class_Multilingue.Traduction(typeof(C_Sketch_Shape_Type).Name, "031");
    }
}
