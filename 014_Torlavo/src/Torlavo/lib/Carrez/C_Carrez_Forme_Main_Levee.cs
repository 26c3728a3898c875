/*
 * Draws a room's outline from mouse clicks and works out its surface from lengths measured on
 * site. Clicks add corners to the room's first triangulation. Trianguler hands those corners to
 * TriangleNet, stores the resulting triangles and builds the list of lengths to measure, carrying
 * over values already entered under the same name. Each length is then typed on the keypad dialog
 * and stored as a manual constraint. Every such change refreshes the lengths grid and recomputes
 * the surface, shown with its error state in controls the owning form hands in. Points must be
 * triangulated before any length can be entered, since lengths exist only after Trianguler has
 * run.
 */
namespace Torlavo.lib.Carrez {
    using Torlavo.Fonction_Communes;
    using Torlavo.Fonction_Graphic;
    using Torlavo.Fonction_LDiag;
    using Torlavo.Triangulation;
    using System.Collections.Generic;
    using System.Drawing;
    using System.Runtime.CompilerServices;
    using System.Windows.Forms;



    /// <summary>
    /// Formes_ComplexesEnCours and Graphic_Zoom_Mouse_Pointer are not declared here and come from
    /// C_Carrez_Forme_Base.
    /// </summary>
    internal class C_Carrez_Forme_Main_Levee : C_Carrez_Forme_Base {

        private bool DessinEnCours;
        private bool Interdire_MouseMove;
        private bool TacheEnCours;
        private System.Drawing.Point pointPieceDroite;
        private string _ClefComposantCalculEnCours;
        private Button _Btn_Triangulation_Triangulation;
        private PictureBox _Pct_Triangulation;
        private Panel _Pnl_Pct_Triangulation;
        private Panel _Pnl_Pct_Triangulation_Content;
        private DataGridView _DTGV_Triangulation_Longueurs;
        private DataGridView _DTGV_Triangulation_Formes;
        private CheckBox _Chk_mode_reconstruction;
        private RadioButton _Rbn_Classement_Perimetre;
        private TextBox _Txt_Triangulation_Echelle;
        private TextBox _Txt_Triangulation_Surface;
        private TextBox _Txt_carrezetudepagedecalculpiece;
        private Label _Lbl_Triangulation_en_Erreur;
        private Button _Btn_Triangulation_AjouterResultat;
        private Button _Btn_Triangulation_SaisieDonnees;
        private List<LongueursCarrez> ListeLongueurs_bkp;
        private Brush Triangulation_reconstruire_triangle_brush;
        private Image _m_BufferBitmap;
        private Graphics _m_BufferGraphics;
        private Pen _m_pen;
        internal bool _pas_de_reconstruction_du_maillage;
        private Bitmap _temp_image_px;
        private Graphics temp__m_BufferGraphics;
        private Image _temp_image;

        /// <summary>
        /// Works on the room given (a new one when none is), on its first triangulation: the outline.
        /// </summary>
        public C_Carrez_Forme_Main_Levee(C_Formes_Complexes __Formes_ComplexesEnCours) {
            // A null argument gives a fresh C_Formes_Complexes, so this constructor never leaves
            // the field null.
            Formes_ComplexesEnCours = __Formes_ComplexesEnCours ?? new C_Formes_Complexes();
        }

        /// <summary>
        /// Read again on each use rather than cached, so every method works on whatever room
        /// Formes_ComplexesEnCours holds at that moment.
        /// </summary>
        private C_Triangulation TriangulationEnCours => Formes_ComplexesEnCours.Triangulations[0];

        public string ClefComposantCalculEnCours {
            get { return _ClefComposantCalculEnCours; }
            set { _ClefComposantCalculEnCours = value; }
        }

        /// <summary>
        /// The controls are handed in by the owning form. The lengths grid, the error label and the
        /// surface box are each checked for null before use, so they may be left unset.
        /// </summary>
        public Button Btn_Triangulation_Triangulation {
            get { return _Btn_Triangulation_Triangulation; }
            set { _Btn_Triangulation_Triangulation = value; }
        }

        public PictureBox Pct_Triangulation {
            get { return _Pct_Triangulation; }
            set { _Pct_Triangulation = value; }
        }

        public Panel Pnl_Pct_Triangulation {
            get { return _Pnl_Pct_Triangulation; }
            set { _Pnl_Pct_Triangulation = value; }
        }

        public Panel Pnl_Pct_Triangulation_Content {
            get { return _Pnl_Pct_Triangulation_Content; }
            set { _Pnl_Pct_Triangulation_Content = value; }
        }

        public DataGridView DTGV_Triangulation_Longueurs {
            get { return _DTGV_Triangulation_Longueurs; }
            set { _DTGV_Triangulation_Longueurs = value; }
        }

        public DataGridView DTGV_Triangulation_Formes {
            get { return _DTGV_Triangulation_Formes; }
            set { _DTGV_Triangulation_Formes = value; }
        }

        public CheckBox Chk_mode_reconstruction {
            get { return _Chk_mode_reconstruction; }
            set { _Chk_mode_reconstruction = value; }
        }

        public RadioButton Rbn_Classement_Perimetre {
            get { return _Rbn_Classement_Perimetre; }
            set { _Rbn_Classement_Perimetre = value; }
        }

        public TextBox Txt_Triangulation_Echelle {
            get { return _Txt_Triangulation_Echelle; }
            set { _Txt_Triangulation_Echelle = value; }
        }

        public Label Lbl_Triangulation_en_Erreur {
            get { return _Lbl_Triangulation_en_Erreur; }
            set { _Lbl_Triangulation_en_Erreur = value; }
        }

        public TextBox Txt_Triangulation_Surface {
            get { return _Txt_Triangulation_Surface; }
            set { _Txt_Triangulation_Surface = value; }
        }

        public TextBox Txt_carrezetudepagedecalculpiece {
            get { return _Txt_carrezetudepagedecalculpiece; }
            set { _Txt_carrezetudepagedecalculpiece = value; }
        }

        public Button Btn_Triangulation_AjouterResultat {
            get { return _Btn_Triangulation_AjouterResultat; }
            set { _Btn_Triangulation_AjouterResultat = value; }
        }

        public Button Btn_Triangulation_SaisieDonnees {
            get { return _Btn_Triangulation_SaisieDonnees; }
            set { _Btn_Triangulation_SaisieDonnees = value; }
        }

        public void Pct_Triangulation__DoubleClick() {
        }

        /// <summary>A left click adds a corner of the room's outline where it falls.</summary>
        public void Pct_Triangulation__MouseDown(MouseEventArgs e) {
            // Corners are stored as Graphic_Zoom_Mouse_Pointer returns them, not read from e
            // directly, so every stored point goes through the same conversion.
            MouseEventArgs pointeur = Graphic_Zoom_Mouse_Pointer(e);
            // Other buttons add nothing. Adding a corner does not retriangulate: Trianguler must
            // run again before the new point has lengths.
            if (pointeur.Button == MouseButtons.Left)
                TriangulationEnCours.Points.Add(pointeur.Location);
        }



        /// <summary>
        /// The length is entered on the keypad (FrameCarrez_Saisie); OK once a length is handed back,
        /// Cancel when the entry is stopped.
        /// </summary>
        public System.Windows.Forms.DialogResult Modifier_valeur_longueur(int numero_longueur) {
            double longueur;
            // The dialog is disposed when the using block ends, so its result is copied out inside
            // the block.
            using (FrameCarrez_Saisie saisie = new FrameCarrez_Saisie(Mdl_Fonctions_Triangulation.Size_FrameCarrez_Saisie.Y, Mdl_Fonctions_Triangulation.Size_FrameCarrez_Saisie.X)) {
                saisie.ShowDialog();
                longueur = saisie._Restultat_Longeur;
            }
            // Zero or a negative value leaves the length untouched and reports Cancel, while for
            // example 3.25 is stored and gives OK.
            if (longueur <= 0d)
                return System.Windows.Forms.DialogResult.Cancel;
            Modifier_la_valeur_longueur(numero_longueur, longueur, true);
            return System.Windows.Forms.DialogResult.OK;
        }

        /// <summary>
        /// numero_longueur indexes Longueurs directly, matching the grid row, and an index outside
        /// the list throws from the List indexer. After storing the value and the manual flag, the
        /// grid is refreshed keeping the selected row, then the surface is recomputed so the label
        /// and box follow the new value.
        /// </summary>
        private void Modifier_la_valeur_longueur(int numero_longueur, double longueur12, bool Contrainte_manuelle) {
            LongueursCarrez longueur = TriangulationEnCours.Longueurs[numero_longueur];
            longueur.Longueur = longueur12;
            longueur.Contrainte_manuelle = Contrainte_manuelle;
            Actualiser_DTGV_Triangulation_Longueurs(true);
            Calculer_Surface();
        }

        public void Actualiser_Surface() {
            // Two decimals in the current culture, so for example 12.3 shows as "12.30".
            if (Txt_Triangulation_Surface != null)
                Txt_Triangulation_Surface.Text = TriangulationEnCours.Surface.ToString("0.00");
        }

        public void Btn_Triangulation_Triangulation__Click_btn() {
            Btn_Triangulation_Triangulation__Click();
        }

        private void Btn_Triangulation_Triangulation__Click() {
            // Passing false keeps lengths already entered whose names still exist after the new
            // cut.
            Trianguler(false);
        }

        public void Btn_Triangulation_ReinitialiserGraphique__Click() {
        }

        public void Btn_Triangulation_EffacerDernierPoint__Click() {
        }

        public void Triangulation_ReprendreTrace() {
        }

        public void Btn_Triangulation_ChargerMesures_V4__Click(string Chemin_Fichier) {
        }

        public void Btn_Triangulation_ChargerMesures_V4__Click_tr(string Contenu_fichier) {
        }

        public void Btn_Triangulation_SaisieDonnees__Click() {
        }

        public void Btn_MainLevee_ZoomAuto__Click() {
        }

        public void Btn_Triangulation_Supp__Click() {
        }

        public void Rbn_Classement_Rapide__CheckedChanged() {
        }

        public void Rbn_Classement_Perimetre__CheckedChanged() {
        }

        public void Btn_Triangulation__DessinerEchelle_Click(bool NP_afficher_les_erreurs) {
        }

        public void Btn_Triangulation__DessinerEchelle_TriangulationEnCours(ref C_Triangulation TriangulationEnCours, bool NP_afficher_les_erreurs) {
        }

        public void FN_Triangulation_ReinitialiserGraphique_Click(bool Reinitialisation_integrale) {
        }

        /// <summary>The surface from the lengths entered; a triangle not measured, or impossible, shows the error.</summary>
        public void Calculer_Surface() {
            // complet comes from C_Triangulation. When it is false the error label shows, but the
            // surface box is still refreshed with whatever value the triangulation holds.
            bool complet = TriangulationEnCours.Calculer_Surface();
            if (Lbl_Triangulation_en_Erreur != null)
                Lbl_Triangulation_en_Erreur.Visible = !complet;
            Actualiser_Surface();
        }

        private void Dessiner_Points(int index_triagulation, string prefix_lettreage, Graphics _Graphic, bool Is_forme_atenuee) {
        }

        private void Dessiner_Perimetre_Ferme(int index_triagulation, Graphics _Graphic, bool Is_forme_atenuee) {
        }

        private void Dessiner_Triagnles(int index_triagulation, Graphics _Graphic, bool Is_forme_atenuee) {
        }

        private void Dessiner_Triangles_2(int index_triagulation, Graphics _Graphic, bool Is_forme_atenuee) {
        }

        private void Dessiner_Formes_Specifiques(int index_triagulation, Graphics _Graphic, bool Is_forme_atenuee) {
        }

        private void MettreEnRelief_Ligne(string _ligne) {
        }

        /// <summary>Lists the lengths (name, metres) in the grid, the current line kept when asked.</summary>
        private void Actualiser_DTGV_Triangulation_Longueurs(bool _np_selectionner_la_ligne_en_cours) {
            DataGridView grille = DTGV_Triangulation_Longueurs;
            if (grille == null)
                return;
            // The row is remembered before the rows are cleared, and with no current cell it falls
            // back to the first row.
            int ligne = grille.CurrentCell?.RowIndex ?? 0;
            // The columns are created on the first fill only and are kept by later calls.
            if (grille.ColumnCount == 0) {
                grille.Columns.Add("Nom", "");
                grille.Columns.Add("Longueur", "");
            }
            // The grid is rebuilt from scratch, one row per length in list order, so a row number
            // equals an index into Longueurs.
            grille.Rows.Clear();
            foreach (LongueursCarrez l in TriangulationEnCours.Longueurs)
                grille.Rows.Add(l.Nom, l.Longueur.ToString("0.00"));
            // The saved row is reselected only if it still exists. With row 5 saved and four
            // lengths listed, it is not reselected.
            if (_np_selectionner_la_ligne_en_cours && ligne < grille.RowCount)
                grille.CurrentCell = grille.Rows[ligne].Cells[0];
        }

        public void Actualiser_DTGV_Triangulation_Formes() {
        }

        public void DTGV_Triangulation_Longueurs__CellClick() {
        }

        /// <summary>A double click on a length opens its entry.</summary>
        public void DTGV_Triangulation_Longueurs__CellDoubleClick() {
            // The row number is used as the length index, so this check keeps it inside the list
            // before the entry opens.
            if (DTGV_Triangulation_Longueurs?.CurrentCell != null && DTGV_Triangulation_Longueurs.CurrentCell.RowIndex < TriangulationEnCours.Longueurs.Count)
                Modifier_valeur_longueur(DTGV_Triangulation_Longueurs.CurrentCell.RowIndex);
        }

        public List<C_Z_Carrez_Triangulation_Mesures> Impression_mettre_en_place(string fichier, string _index_ligne) {
            return null;
        }

        private void Trier_Perimetre() {
        }

        private double Transformer_Points_En_Double(string _points) {
            return 0;
        }

        private void Trier_Rapide() {
        }

        public Graphics Btn_Triangulation_Actualiser__Click(bool Afficher_toutes_les_formes = false) {
            return null;
        }

        private Graphics Btn_Triangulation_Actualiser__Click_Triangulation_en_cours(bool Afficher_toutes_les_formes = false) {
            return null;
        }

        /// <summary>
        /// Cuts the outline into triangles (TriangleNet) and lists the lengths to measure: each side and
        /// each diagonal. Lengths already entered stay unless Reinitialiser_Longueurs. An outline of fewer
        /// than three points, or one the mesh cannot cut, shows the error.
        /// </summary>
        public void Trianguler(bool Reinitialiser_Longueurs) {
            C_Triangulation t = TriangulationEnCours;
            // Corners go to the mesh in click order, and the code below reads mesh vertex ids as
            // positions in t.Points.
            TriangleNet.Geometry.InputGeometry contour = new TriangleNet.Geometry.InputGeometry();
            foreach (System.Drawing.Point p in t.Points)
                contour.AddPoint(p.X, p.Y);
            TriangleNet.Mesh maillage = new TriangleNet.Mesh();
            try {
                // On an ArgumentException from the mesh, the error label shows and the method
                // returns before anything is touched, so the previous triangles and lengths stay
                // as they were. Other exceptions are not caught here.
                maillage.Triangulate(contour);
            }
            catch (System.ArgumentException) {
                if (Lbl_Triangulation_en_Erreur != null)
                    Lbl_Triangulation_en_Erreur.Visible = true;
                return;
            }
            // The old list is kept only to copy measured values across by name once the new list
            // is built.
            List<LongueursCarrez> anciennes = t.Longueurs;
            t.Longueurs = new List<LongueursCarrez>();
            t.Triangles.Clear();
            // Sides come first, each corner joined to the next and the last back to the first:
            // with four corners, 0-1, 1-2, 2-3 and 3-0.
            for (int i = 0; i < t.Points.Count; i++)
                t.Ajouter_Longueur(i, (i + 1) % t.Points.Count);
            // Each mesh triangle is stored by the ids of its three vertices, and its three edges
            // go through Ajouter_Longueur in the same way as the sides.
            foreach (TriangleNet.Data.Triangle tri in maillage.Triangles) {
                int[] sommets = { tri.vertices[0].id, tri.vertices[1].id, tri.vertices[2].id };
                t.Triangles.Add(sommets);
                for (int k = 0; k < 3; k++)
                    t.Ajouter_Longueur(sommets[k], sommets[(k + 1) % 3]);
            }
            // Lengths are matched on Nom and the first match wins. A name with no match keeps the
            // value Ajouter_Longueur gave it, as every length does when Reinitialiser_Longueurs is
            // true.
            if (!Reinitialiser_Longueurs)
                foreach (LongueursCarrez l in t.Longueurs) {
                    LongueursCarrez ancienne = anciennes.Find(a => a.Nom == l.Nom);
                    if (ancienne != null) {
                        l.Longueur = ancienne.Longueur;
                        l.Contrainte_manuelle = ancienne.Contrainte_manuelle;
                    }
                }
            // The list may have changed length, so the previous row is not reselected.
            Actualiser_DTGV_Triangulation_Longueurs(false);
            Calculer_Surface();
        }

        public int Calculer_EchelleReelle(bool Forcer_Calcul_Pixel) {
            return 0;
        }

        public void Btn_Triangulation_SauvegarderImage__Click() {
        }

        public string Triangulation_SauvegarderMesures_tr() {
            return null;
        }

        private Bitmap NewBitmap(int _w, int _h) {
            return null;
        }

        private Graphics Graphics_FromImage(Image ___m_BufferBitmap) {
            return null;
        }

        private Image NewBitmap(ref Image _image) {
            return null;
        }

        private void Patienter_x_secondes(int value) {
        }



        public void Triangulation_reconstruire_triangle(ref C_Triangulation TriangulationEnCours, int pt1_a_traiter, int pt2_a_traiter, bool Reconstruction_pr_dessin_client, System.Drawing.Point _point_definissant_le_cote_interdit_du_precedent_triangle, bool NP_afficher_les_erreurs) {
        }

    }
}
