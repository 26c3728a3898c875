/*
 * Builds a room's outline on screen corner by corner from measured distances, and keeps its
 * surface up to date. Btn_Encombre_Mesure_Valider__Click reads the typed measures and finds the
 * new corner in metres by intersecting two circles. It turns that corner into pixels with the
 * scale from Calculer_Echelle_Basee_sur_1ere_longueure and adds it through
 * PiecesEncombrees_Ajouter_le_point, which also lists the corner's name in the point combo boxes.
 * It then records the measured lengths and refreshes both grids. The shared state lives in the
 * first triangulation of Formes_ComplexesEnCours: Points in pixels and Points_Reels in metres,
 * kept in step by index. The controls are handed in through properties, and several steps skip the
 * ones left null.
 */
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
    /// Adds the measuring screen's controls to C_Carrez_Forme_Base; the form hands them in through
    /// the public properties below, and the class creates none of them.
    /// </summary>
    class C_Carrez_Forme_Avancement : C_Carrez_Forme_Base
    {
        public Label Lbl_Pt_Depart;
        public Button Btn_Encombre_Fermer_angle_droit;
        public bool Mode_Construction_Plan;
        private double _Mode_Construction_Plan_Ecartement_Murs;
        private double Mode_Construction_Plan_Ecartement_Murs
        { get { return _Mode_Construction_Plan_Ecartement_Murs; } set { _Mode_Construction_Plan_Ecartement_Murs = value; } }


        bool DessinEnCours;
        bool Interdire_MouseMove = false;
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
        /// Works on the room given (a new one when none is), on its first triangulation: the outline.
        /// </summary>
        public C_Carrez_Forme_Avancement(C_Formes_Complexes __Formes_ComplexesEnCours)
        {
            // Formes_ComplexesEnCours is the base class's property, so the room is stored there
            // and C_Carrez_Forme_Base's members see the same one.
            Formes_ComplexesEnCours = __Formes_ComplexesEnCours ?? new C_Formes_Complexes();
        }

        /// <summary>
        /// Read anew on every use, so assigning another Formes_ComplexesEnCours switches the
        /// methods that use this to that room's outline.
        /// </summary>
        private C_Triangulation TriangulationEnCours => Formes_ComplexesEnCours.Triangulations[0];


        //////////////////////////////////////////////////////////////
        //// EVENTS


        internal bool _pas_de_reconstruction_du_maillage;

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
        /// Where the first point is drawn: the middle of the drawing, (0,0) without one.
        /// </summary>
        public Point Derterminer_point_refecence_pour_trace()
        {
            if (Pct_Etude_PiecesEncombrees == null)
                return new Point();
            // Integer halves of the picture size: a box 801 wide and 600 high gives (400, 300).
            return new Point(Pct_Etude_PiecesEncombrees.Width / 2, Pct_Etude_PiecesEncombrees.Height / 2);
        }


        //
        //-------------------
        //
        SortedList<string, string> Liste_des_points_a_remplacer = new SortedList<string, string>();
        SortedList<string, string> Liste_des_points_affiches = new SortedList<string, string>();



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

        /// <summary>Adds a point to the drawing and to the lists of points to measure from; returns its letter.</summary>
        private string PiecesEncombrees_Ajouter_le_point(System.Drawing.Point NouveauPoint)
        {
            // The pixel point goes in before the name is made, so Count - 1 is the new point's
            // index and its name matches it. Combo items are added in the same order, so an item's
            // index equals its point's index.
            TriangulationEnCours.Points.Add(NouveauPoint);
            string nom = C_Triangulation.Nom_Point(TriangulationEnCours.Points.Count - 1);
            // The null-conditional skips combo boxes that were not handed in.
            foreach (ComboBox liste in new[] { Cmb_Encombre_Mesure1Point, Cmb_Encombre_Mesure2Point, Cmb_Encombre_Choix_Pt_ref })
                liste?.Items.Add(nom);
            return nom;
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
        private void Cmb_Encombre_MesureXPoint__SelectedIndexChanged_tr(ref ComboBox _Combobox_a_traiter)
        {
        }


        public void Afficher_Masquer_Pnl_Encombre_Mesure(Boolean Afficher_Arcs)
        {

        }

        public void Btn_Encombre_Arc_Cercle_Valider__Click(bool Mode_test)
        {

        }

      
        /// <summary>
        /// Places the next corner from its measures: the first at the start, the second at its
        /// distance (Mesure1) from the first, each further one at its distances from two points already
        /// placed (Mesure1 from the point of Cmb_Encombre_Mesure1Point, Mesure2 from that of
        /// Cmb_Encombre_Mesure2Point). Two places fit those: FrameCarrez_PieceEncombree asks which, the
        /// green one (right of the line from the first point to the second, as drawn) or the blue one. Measures
        /// that no place fits add nothing. The surface is then worked out again.
        /// </summary>
        public void Btn_Encombre_Mesure_Valider__Click()
        {
            C_Triangulation t = TriangulationEnCours;
            // Parsed by Transformer_Points_En_Double, so a blank or non-numeric entry gives 0. The
            // checks below turn that away for every corner but the first.
            double d1 = Transformer_Points_En_Double(Txt_Encombre_Mesure1?.Text);
            PointF reel;
            // i1 stays 0 for the second corner, so its length is recorded from point 0. i2 stays
            // -1 until two points exist, and later that value marks that there is no second
            // length.
            int i1 = 0, i2 = -1;
            // The first corner is the origin of the real coordinates, and the measure read above
            // is not used for it.
            if (t.Points.Count == 0)
                reel = PointF.Empty;
            else if (t.Points.Count == 1)
            {
                if (d1 <= 0d)
                    return;
                // The second corner lies on the real X axis at d1 from the first. The first length
                // thus becomes the X axis, and Calculer_Echelle_Basee_sur_1ere_longueure can read
                // its measure as Points_Reels[1].X.
                reel = new PointF((float)d1, 0f);
            }
            else
            {
                // Selected indexes are used as point indexes. That holds while the combo items
                // follow point order, as PiecesEncombrees_Ajouter_le_point adds them.
                i1 = Cmb_Encombre_Mesure1Point.SelectedIndex;
                i2 = Cmb_Encombre_Mesure2Point.SelectedIndex;
                double d2 = Transformer_Points_En_Double(Txt_Encombre_Mesure2?.Text);
                // Turns away an unselected combo, the same point chosen twice, and a zero or
                // negative measure; nothing is added then.
                if (i1 < 0 || i2 < 0 || i1 == i2 || d1 <= 0d || d2 <= 0d)
                    return;
                // These are the metre positions of the two chosen corners, not their pixels.
                PointF p1 = t.Points_Reels[i1], p2 = t.Points_Reels[i2];
                double dx = p2.X - p1.X, dy = p2.Y - p1.Y, d = Math.Sqrt(dx * dx + dy * dy);
                // a is the distance from p1, along the line from p1 to p2, to the chord joining
                // the two circles' meeting points. Example: p1 (0,0), p2 (4,0), d1 3 and d2 5 give
                // d = 4 and a = (9 - 25 + 16) / 8 = 0.
                double a = (d1 * d1 - d2 * d2 + d * d) / (2d * d);
                // h2 is the squared half-chord; in the example it is 9 - 0 = 9, so h is 3.
                double h2 = d1 * d1 - a * a;
                // Below zero the circles do not meet, either because the measures are too short
                // for the gap or because one circle lies inside the other, so no corner is added.
                if (h2 < 0d)
                    return;
                double h = Math.Sqrt(h2);
                // (cx, cy) is the chord's foot on the line from p1 to p2; in the example it is
                // (0,0). The two possible corners sit h away from it, one on each side, along
                // (-dy, dx)/d.
                double cx = p1.X + a * dx / d, cy = p1.Y + a * dy / d;
                // The using block disposes the dialog once it is answered, whatever the answer.
                using (FrameCarrez_PieceEncombree choix = new FrameCarrez_PieceEncombree())
                {
                    DialogResult reponse = choix.ShowDialog();
                    // Yes takes the corner along (-dy, dx), No takes the opposite one, and any
                    // other answer adds nothing. In the example Yes gives (0, 3) and No gives (0,
                    // -3); each is 3 from p1 and 5 from p2.
                    if (reponse == DialogResult.Yes)
                        reel = new PointF((float)(cx - h * dy / d), (float)(cy + h * dx / d));
                    else if (reponse == DialogResult.No)
                        reel = new PointF((float)(cx + h * dy / d), (float)(cy - h * dx / d));
                    else
                        return;
                }
            }
            // The scale is taken before the new point is added, so the second corner still uses
            // the typed scale or 100; from the third corner on, it comes from the first drawn
            // length. Example: with no typed scale and d1 = 4, the second corner is drawn 400
            // pixels right of the first.
            double echelle = Calculer_Echelle_Basee_sur_1ere_longueure(0);
            // Real coordinates are relative to the first corner, so each later pixel point is
            // offset from Points[0]; only the first corner is placed at the drawing's middle.
            Point depart = t.Points.Count == 0 ? Derterminer_point_refecence_pour_trace() : t.Points[0];
            // Points_Reels grows just before Points, so both lists keep one entry per corner at
            // the same index. Calculer_Echelle_Basee_sur_1ere_longueure relies on this when it
            // reads Points_Reels[1].
            t.Points_Reels.Add(reel);
            PiecesEncombrees_Ajouter_le_point(new Point(depart.X + (int)Math.Round(reel.X * echelle), depart.Y + (int)Math.Round(reel.Y * echelle)));
            // The index of the corner just added, which is 0 for the first.
            int nouveau = t.Points.Count - 1;
            // The first corner gets no length. The second gets one from point 0, and each later
            // corner gets two, one from each chosen point.
            if (nouveau > 0)
            {
                t.Ajouter_Longueur(i1, nouveau).Longueur = d1;
                if (i2 >= 0)
                    t.Ajouter_Longueur(i2, nouveau).Longueur = Transformer_Points_En_Double(Txt_Encombre_Mesure2.Text);
            }
            // Both grids and the calculation box are rebuilt from the whole outline rather than
            // updated for the new corner alone.
            Actualiser_DTGV_Etude_PiecesEncombrees_Longueurs();
            Actualiser_DTGV_Etude_PiecesEncombrees_Formes();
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


        /// <summary>Lists the lengths measured (name, metres).</summary>
        public void Actualiser_DTGV_Etude_PiecesEncombrees_Longueurs()
        {
            DataGridView grille = DTGV_Etude_PiecesEncombrees_Longueurs;
            if (grille == null)
                return;
            // Columns are made on the first call only; later calls keep them and rebuild just the
            // rows, so stale lengths do not stay listed.
            if (grille.ColumnCount == 0)
            {
                grille.Columns.Add("Nom", "");
                grille.Columns.Add("Longueur", "");
            }
            grille.Rows.Clear();
            foreach (LongueursCarrez l in TriangulationEnCours.Longueurs)
                grille.Rows.Add(l.Nom, l.Longueur.ToString("0.00"));
        }
        /// <summary>
        /// Pixels a metre: those of the first length (from the first point to the second) over its
        /// measure; before it, the scale typed in Txt_Triangulation_Echelle, else 100 (a pixel a centimetre).
        /// </summary>
        private double Calculer_Echelle_Basee_sur_1ere_longueure(int index_triagulation)
        {
            // Reads the triangulation at the given index, not necessarily the first one that
            // TriangulationEnCours uses.
            C_Triangulation t = Formes_ComplexesEnCours.Triangulations[index_triagulation];
            // Once a second corner is placed, its X is d1, which is above zero, so this test
            // passes; Points_Reels must hold at least as many entries as Points here. Example: a
            // first length drawn 300 pixels long and measured as 3 m gives 100.
            if (t.Points.Count >= 2 && t.Points_Reels[1].X > 0f)
                return Torlavo.Logiciel_Dessin.Mdl_Plan_FonctionsPublics.Calculer_LongueurTrait(t.Points[0], t.Points[1]) / t.Points_Reels[1].X;
            // A negative, zero or unreadable entry falls back to 100.
            double echelle = Transformer_Points_En_Double(Txt_Triangulation_Echelle?.Text);
            return echelle > 0d ? echelle : 100d;
        }



        /// <summary>
        /// The room's surface from its corners as measured, in the shapes' grid (letters, m²) and in
        /// the room's calculation box.
        /// </summary>
        public void Actualiser_DTGV_Etude_PiecesEncombrees_Formes()
        {
            C_Triangulation t = TriangulationEnCours;
            string surface = t.Calculer_Surface_Points_Reels().ToString("0.00");
            // The calculation box is filled before the grid check, so it is updated even when no
            // shapes grid was handed in.
            if (Txt_carrezetudepagedecalculpiece != null)
                Txt_carrezetudepagedecalculpiece.Text = surface;
            DataGridView grille = DTGV_Etude_PiecesEncombrees_Formes;
            if (grille == null)
                return;
            if (grille.ColumnCount == 0)
            {
                grille.Columns.Add("Nom", "");
                grille.Columns.Add("Surface", "");
            }
            // The rows are cleared, so the grid holds a single row for the outline.
            grille.Rows.Clear();
            string nom = "";
            // The shape's name joins every point name in index order, from point 0 to the last
            // one.
            for (int i = 0; i < t.Points.Count; i++)
                nom += C_Triangulation.Nom_Point(i);
            grille.Rows.Add(nom, surface);
        }


        /// <summary>
        /// A measure typed with a point or a comma, in metres; 0 when it is not a number.
        /// </summary>
        public double Transformer_Points_En_Double(string _points)
        {
            // Val reads only a period as the decimal separator, hence the comma swap, so "3,5"
            // gives 3.5. It takes the leading number and stops at the first character it cannot
            // read, so "4 m" gives 4, and "abc" or null gives 0.
            return Microsoft.VisualBasic.Conversion.Val((_points ?? "").Trim().Replace(',', '.'));
        }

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


        private Image NewBitmap(ref Image _image)
        {
            // Keeps the passed image in _temp_image and hands back that same reference; the image
            // is not copied.
            _temp_image = _image;
            return _temp_image;
        }




        private void Patienter_x_secondes(int value)
        {

        }



    }
}
