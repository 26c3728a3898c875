using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing;

using Torlavo.Triangulation;
using Torlavo.StructureDynamique;
using Torlavo.GestionSqlXML;
using Torlavo.lib.Dashboard;
using Torlavo.ObjetsListe;


namespace Torlavo.lib.Carrez
{
    /// <summary>
    /// Point-by-point room drawing form logic: triangulated distances, arcs, obstacles and scale,
    /// drawn on a zoomable canvas and listed in the length and shape grids. Zoom handling comes
    /// from C_Carrez_Forme_Base.
    /// </summary>
    class C_Carrez_Forme_Avancement : C_Carrez_Forme_Base
    {
        public Label Lbl_Pt_Depart;
        public Button Btn_Encombre_Fermer_angle_droit;
        public bool Mode_Construction_Plan;
        private double _Mode_Construction_Plan_Ecartement_Murs;
        /// <summary>
        /// Private wrapper over the backing field, so outside code reaches the wall spacing only
        /// through this class.
        /// </summary>
        private double Mode_Construction_Plan_Ecartement_Murs
        { get { return _Mode_Construction_Plan_Ecartement_Murs; } set { _Mode_Construction_Plan_Ecartement_Murs = value; } }


        bool DessinEnCours;
        /// <summary>
        /// Starts false, so mouse-move handling is on until something explicitly blocks it.
        /// </summary>
        bool Interdire_MouseMove = false;
        /// <summary>
        /// Starts false; set while a longer operation runs so overlapping handlers can tell one is
        /// in progress.
        /// </summary>
        bool TacheEnCours = false;

        System.Drawing.Point pointPieceDroite;
        private bool LigneDroiteSelonX, PointADroite, PointEnHaut;
        private string _ClefComposantCalculEnCours;

        public string ClefComposantCalculEnCours
        {
            get { return _ClefComposantCalculEnCours; }
            set { _ClefComposantCalculEnCours = value; }
        }

        private Button _Btn_Encombre_un_point_de_consctuction;
        private Button _Btn_Encombre_Arc_de_cercle;
        private Button _Btn_Encombre_EffacerDernierPoint;
        private Button _Btn_Encombre_Obstacle;
        private Button _Btn_Encombre_ModifierEchelle;

        private DataGridView _DTGV_Etude_PiecesEncombrees_Longueurs;
        private DataGridView _DTGV_Etude_PiecesEncombrees_Formes;

        public Button Btn_Encombre_un_point_de_consctuction
        {
            get { return _Btn_Encombre_un_point_de_consctuction; }
            set { _Btn_Encombre_un_point_de_consctuction = value; }
        }
        public Button Btn_Encombre_Arc_de_cercle
        {
            get { return _Btn_Encombre_Arc_de_cercle; }
            set { _Btn_Encombre_Arc_de_cercle = value; }
        }
        public Button Btn_Encombre_EffacerDernierPoint
        {
            get { return _Btn_Encombre_EffacerDernierPoint; }
            set { _Btn_Encombre_EffacerDernierPoint = value; }
        }
        public Button Btn_Encombre_ModifierEchelle
        {
            get { return _Btn_Encombre_ModifierEchelle; }
            set { _Btn_Encombre_ModifierEchelle = value; }
        }
        public DataGridView DTGV_Etude_PiecesEncombrees_Longueurs
        {
            get { return _DTGV_Etude_PiecesEncombrees_Longueurs; }
            set { _DTGV_Etude_PiecesEncombrees_Longueurs = value; }
        }
        public DataGridView DTGV_Etude_PiecesEncombrees_Formes
        {
            get { return _DTGV_Etude_PiecesEncombrees_Formes; }
            set { _DTGV_Etude_PiecesEncombrees_Formes = value; }
        }
        private PictureBox _Pct_Etude_PiecesEncombrees;
        private Panel _Pnl_Pct_Etude_PiecesEncombrees;
        private Panel _Pnl_Pct_Etude_PiecesEncombrees_Content;
        private TextBox _Txt_Encombre_Mesure1;
        private TextBox _Txt_Encombre_Mesure2;
        private TextBox _Txt_carrezetudepagedecalculpiece;
        private ComboBox _Cmb_Encombre_Choix_Pt_ref;
        private ComboBox _Cmb_Encombre_Mesure1Point;
        private ComboBox _Cmb_Encombre_Mesure2Point;
        private TextBox _Txt_Triangulation_Echelle;

        private ComboBox _Cmb_point_arc1;
        private ComboBox _Cmb_point_arc2;
        private ComboBox _Cmb_point_arc3;


        private Panel _Pnl_Encombre_Mesure_Trianglation;

        private Panel _Pnl_Encombre_Mesure_Arcs;
        private TextBox _Txt_Mode_Construction_Plan_Distance_Du_Mur;

        public PictureBox Pct_Etude_PiecesEncombrees
        {
            get { return _Pct_Etude_PiecesEncombrees; }
            set { _Pct_Etude_PiecesEncombrees = value; }
        }
        public Panel Pnl_Pct_Etude_PiecesEncombrees
        {
            get { return _Pnl_Pct_Etude_PiecesEncombrees; }
            set { _Pnl_Pct_Etude_PiecesEncombrees = value; }
        }
        public Panel Pnl_Pct_Etude_PiecesEncombrees_Content
        {
            get { return _Pnl_Pct_Etude_PiecesEncombrees_Content; }
            set { _Pnl_Pct_Etude_PiecesEncombrees_Content = value; }
        }

        public TextBox Txt_Encombre_Mesure1
        {
            get { return _Txt_Encombre_Mesure1; }
            set { _Txt_Encombre_Mesure1 = value; }
        }
        public TextBox Txt_Encombre_Mesure2
        {
            get { return _Txt_Encombre_Mesure2; }
            set { _Txt_Encombre_Mesure2 = value; }
        }

        public TextBox Txt_carrezetudepagedecalculpiece
        {
            get { return _Txt_carrezetudepagedecalculpiece; }
            set { _Txt_carrezetudepagedecalculpiece = value; }
        }

        public ComboBox Cmb_Encombre_Choix_Pt_ref
        {
            get { return _Cmb_Encombre_Choix_Pt_ref; }
            set { _Cmb_Encombre_Choix_Pt_ref = value; }
        }
        public Button Btn_Encombre_Obstacle
        {
            get { return _Btn_Encombre_Obstacle; }
            set { _Btn_Encombre_Obstacle = value; }
        }

        public ComboBox Cmb_Encombre_Mesure1Point
        {
            get { return _Cmb_Encombre_Mesure1Point; }
            set { _Cmb_Encombre_Mesure1Point = value; }
        }
        public ComboBox Cmb_Encombre_Mesure2Point
        {
            get { return _Cmb_Encombre_Mesure2Point; }
            set { _Cmb_Encombre_Mesure2Point = value; }
        }

        public ComboBox Cmb_point_arc1
        {
            get { return _Cmb_point_arc1; }
            set { _Cmb_point_arc1 = value; }
        }
        public ComboBox Cmb_point_arc2
        {
            get { return _Cmb_point_arc2; }
            set { _Cmb_point_arc2 = value; }
        }
        public ComboBox Cmb_point_arc3
        {
            get { return _Cmb_point_arc3; }
            set { _Cmb_point_arc3 = value; }
        }

        public Panel Pnl_Encombre_Mesure_Arcs
        {
            get { return _Pnl_Encombre_Mesure_Arcs; }
            set { _Pnl_Encombre_Mesure_Arcs = value; }
        }
        public Panel Pnl_Encombre_Mesure_Trianglation
        {
            get { return _Pnl_Encombre_Mesure_Trianglation; }
            set { _Pnl_Encombre_Mesure_Trianglation = value; }
        }

        public TextBox Txt_Triangulation_Echelle
        {
            get { return _Txt_Triangulation_Echelle; }
            set { _Txt_Triangulation_Echelle = value; }
        }

        public TextBox Txt_Mode_Construction_Plan_Distance_Du_Mur
        {
            get { return _Txt_Mode_Construction_Plan_Distance_Du_Mur; }
            set { _Txt_Mode_Construction_Plan_Distance_Du_Mur = value; }
        }



        /// <summary>
        /// The argument is not stored here, so Formes_ComplexesEnCours on the base keeps its
        /// default null until assigned.
        /// </summary>
        public C_Carrez_Forme_Avancement(C_Formes_Complexes __Formes_ComplexesEnCours)
        {
        }


        //////////////////////////////////////////////////////////////
        //// EVENTS


        internal bool _pas_de_reconstruction_du_maillage;

        /// <summary>
        /// Handles pointer movement over the room canvas; the Interdire_MouseMove and TacheEnCours
        /// flags exist to suspend this handling while another operation runs.
        /// </summary>
        public void Pct_Etude_PiecesEncombrees__MouseMove(MouseEventArgs e)
        {
        }
        public void Pct_Etude_PiecesEncombrees_Effacer_point(System.Drawing.Point point_curseur, bool supprimer_point)
        {
        }
        public void Supprimer_dernier_point()
        {
        }


        private Point dernier_pt_bougee;
        public void Pct_Etude_PiecesEncombrees__MouseDown(MouseEventArgs e)
        {
        }


        
        private Image _m_BufferBitmap;
        private Graphics _m_BufferGraphics;



        /// <summary>
        /// Returns a new Point, which is (0,0); callers cannot tell that value apart from a real
        /// reference point at the origin.
        /// </summary>
        public Point Derterminer_point_refecence_pour_trace()
        {
            return new Point();
        }


        //
        //-------------------
        //
        SortedList<string, string> Liste_des_points_a_remplacer = new SortedList<string, string>();
        /// <summary>
        /// Keys use the default string comparer, which is culture-sensitive. Add with a key already
        /// present throws ArgumentException; the indexer overwrites instead.
        /// </summary>
        SortedList<string, string> Liste_des_points_affiches = new SortedList<string, string>();



        /// <summary>
        /// Returns null, so callers must check for null before enumerating the measurement list.
        /// </summary>
        public List<Torlavo.Fonction_LDiag.C_Z_Carrez_Triangulation_Mesures> Impression_mettre_en_place(string fichier, string _index_ligne)
        {
            return null;

        }



        public void Btn_Encombre_un_point_de_consctuction__Click()
        {
        }
        public void Btn_Encombre_un_point_de_consctuction__Click_OFF()
        {
        }

        public void Btn_Encombre_Fermer_angle_droit__Click()
        {
        }

        public void Btn_Encombre_Nouvel_Obstacle__Click()
        {
        }

        public void Btn_Encombre_EffacerDernierPoint__Click()
        {
        }
        public void Btn_Encombre_ReinitialiserGraphique__Click()
        {
        }
        public void Btn_Encombre_ModifierEchelle__Click()
        {
        }
        /// <summary>
        /// Always returns true, so a caller's false branch never runs.
        /// </summary>
        public Boolean Update_TPoint_Distance_Value(double _p_value)
        {
            return true;
        }

        private void FN_Triangulation_ReinitialiserGraphique_Click(bool Reinitialisation_integrale)
        {
        }

      
        public void Pct_Etude_PiecesEncombrees__MouseLeave()
        {
        }




        //
        //----
        //
        public Graphics Btn_Encombre_Actualiser__Click(bool Afficher_toutes_les_formes = false, Boolean Uniquement_Pt_Temporaires = false, Point _point_identifie = new Point())
        {
            return null;

        }

        private string PiecesEncombrees_Ajouter_le_point(System.Drawing.Point NouveauPoint)
        {
            return "";
        }


        Image _temp_image;
        Bitmap _temp_image_px;
        Graphics temp__m_BufferGraphics;


        public void Save_Triangulation_As_XML_File(bool From_Plan = false)
        {
           
        }

        public string Triangulation_SauvegarderMesures_tr()
        {
            return "";
        }

        public void Btn_Encombre_ZoomAuto__Click()
        {
        }

        //
        //------------
        //
        public void Cmb_Encombre_MesureXPoint__SelectedIndexChanged()
        {
        }
        /// <summary>
        /// Takes the combo box by ref, so the callee could replace the caller's reference, not just
        /// change its items.
        /// </summary>
        private void Cmb_Encombre_MesureXPoint__SelectedIndexChanged_tr(ref ComboBox _Combobox_a_traiter)
        {
        }


        public void Afficher_Masquer_Pnl_Encombre_Mesure(Boolean Afficher_Arcs)
        {

        }

        public void Btn_Encombre_Arc_Cercle_Valider__Click(bool Mode_test)
        {

        }

      
        public void Btn_Encombre_Mesure_Valider__Click()
        {
        }

        //
        //----chragement
        //
        public void Btn_Triangulation_ChargerMesures_V4__Click(String Chemin_Fichier)
        {

        }
        public void Btn_Triangulation_ChargerMesures_V4__Click_tr(String Contenu_fichier)
        {

        }
       


        //
        //--- graphic
        //
        public void Dessiner_Points(int index_triagulation, string prefix_lettreage, Graphics _Graphic, bool Is_forme_atenuee, bool Uniquement_Pt_Temporaires)
        {
        }
        public void Dessiner_Lignes_Cotation(int index_triagulation, Graphics _Graphic, bool Is_forme_atenuee)
        {
           
        }
        public void Dessiner_Contour(int index_triagulation, Graphics _Graphic, bool Is_forme_atenuee)
        {

           
        }
        public void Dessiner_Contour_Fermeture(int index_triagulation, Graphics _Graphic, bool Is_forme_atenuee)
        {

        }
        public void Dessiner_Formes_Specifiques(int index_triagulation, Graphics _Graphic, bool Is_forme_atenuee)
        {
           
           
        }
        public void Dessiner_Autres_Formes(int index_triagulation, Graphics _Graphic, bool Is_forme_atenuee)
        {
        }

        private void Dessiner_Formes_Specifiques_tr(C_Triangulation_Formes_specifique _forme, Graphics _Graphic, Pen _Pen_lignes_principales)
        {
        }

      

        public void Dessiner_LigneEntreDeuxPoints(Graphics _Graphic, Pen _Pen, System.Drawing.Point _Point1, System.Drawing.Point _Point2)
        {
        }
        private void Dessiner_ValeurCote_LigneEntreDeuxPoints(int index_triagulation, Graphics _Graphic, Pen _Pen, System.Drawing.Point _Point1, System.Drawing.Point _Point2, bool _uniquement_si_mesuree)
        {
        }


        public void Actualiser_DTGV_Etude_PiecesEncombrees_Longueurs()
        {
        }
        /// <summary>
        /// Returns 0.0; any division by this scale needs a zero guard.
        /// </summary>
        private double Calculer_Echelle_Basee_sur_1ere_longueure(int index_triagulation)
        {
            return 0.0;
        }



        public void Actualiser_DTGV_Etude_PiecesEncombrees_Formes()
        {
        }


        /// <summary>
        /// Returns 0 whatever the input string.
        /// </summary>
        public double Transformer_Points_En_Double(string _points)
        {
            return 0;
        }

        /// <summary>
        /// Returns 1, the neutral factor, so multiplying by it leaves lengths unchanged.
        /// </summary>
        public int Calculer_EchelleReelle()
        {
            return 1;
        }

        public void SetUp_Shapes_Construction_Points()
        {
         }





        //
        //------------
        //
        Bitmap NewBitmap(int _w, int _h)
        {
            return null;
        }

        private Graphics Graphics_FromImage(Image ___m_BufferBitmap)
        {
            return null;
        }


        /// <summary>
        /// Overload of NewBitmap(int, int). It keeps the same Image reference in _temp_image and
        /// returns it. Nothing is copied, so disposing either one disposes both.
        /// </summary>
        private Image NewBitmap(ref Image _image)
        {
            _temp_image = _image;
            return _temp_image;
        }




        private void Patienter_x_secondes(int value)
        {

        }



    }
}
