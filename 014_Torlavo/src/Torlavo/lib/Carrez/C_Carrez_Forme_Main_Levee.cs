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
    /// Drawing form for a freehand room outline; its grids, text boxes and buttons are supplied
    /// through the properties below rather than created here.
    /// </summary>
    internal class C_Carrez_Forme_Main_Levee : C_Carrez_Forme_Base {

        /// <summary>
        /// Drawing and task state flags; together with the brush, pen and buffer fields below they
        /// are the state for the drawing surface.
        /// </summary>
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
        /// <summary>
        /// Backup copy of the side-length list, typed as the shared LongueursCarrez entries.
        /// </summary>
        private List<LongueursCarrez> ListeLongueurs_bkp;
        private Brush Triangulation_reconstruire_triangle_brush;
        /// <summary>
        /// Off-screen image and the Graphics drawn on it, held as a pair so the picture box can be
        /// refreshed from one finished image.
        /// </summary>
        private Image _m_BufferBitmap;
        private Graphics _m_BufferGraphics;
        private Pen _m_pen;
        /// <summary>
        /// Internal rather than private, so code elsewhere in the assembly can set this flag.
        /// </summary>
        internal bool _pas_de_reconstruction_du_maillage;
        private Bitmap _temp_image_px;
        private Graphics temp__m_BufferGraphics;
        private Image _temp_image;

        /// <summary>
        /// The complex-shape argument is not stored in any field.
        /// </summary>
        public C_Carrez_Forme_Main_Levee(C_Formes_Complexes __Formes_ComplexesEnCours) {
        }

        public string ClefComposantCalculEnCours {
            get { return _ClefComposantCalculEnCours; }
            set { _ClefComposantCalculEnCours = value; }
        }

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

        public void Pct_Triangulation__MouseDown(MouseEventArgs e) {
        }



        /// <summary>
        /// Returns DialogResult.None, so a caller cannot tell this result from a dialog closed
        /// without a choice.
        /// </summary>
        public System.Windows.Forms.DialogResult Modifier_valeur_longueur(int numero_longueur) {
            return System.Windows.Forms.DialogResult.None;
        }

        private void Modifier_la_valeur_longueur(int numero_longueur, double longueur12, bool Contrainte_manuelle) {
        }

        public void Actualiser_Surface() {
        }

        public void Btn_Triangulation_Triangulation__Click_btn() {
        }

        private void Btn_Triangulation_Triangulation__Click() {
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

        public void Calculer_Surface() {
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

        private void Actualiser_DTGV_Triangulation_Longueurs(bool _np_selectionner_la_ligne_en_cours) {
        }

        public void Actualiser_DTGV_Triangulation_Formes() {
        }

        public void DTGV_Triangulation_Longueurs__CellClick() {
        }

        public void DTGV_Triangulation_Longueurs__CellDoubleClick() {
        }

        /// <summary>
        /// Returns null, so callers must test for null before walking the list.
        /// </summary>
        public List<C_Z_Carrez_Triangulation_Mesures> Impression_mettre_en_place(string fichier, string _index_ligne) {
            return null;
        }

        private void Trier_Perimetre() {
        }

        /// <summary>
        /// Returns 0 whatever string is passed.
        /// </summary>
        private double Transformer_Points_En_Double(string _points) {
            return 0;
        }

        private void Trier_Rapide() {
        }

        /// <summary>
        /// Returns null rather than a Graphics, so callers must not draw on or dispose the result
        /// without a null check.
        /// </summary>
        public Graphics Btn_Triangulation_Actualiser__Click(bool Afficher_toutes_les_formes = false) {
            return null;
        }

        private Graphics Btn_Triangulation_Actualiser__Click_Triangulation_en_cours(bool Afficher_toutes_les_formes = false) {
            return null;
        }

        public void Trianguler(bool Reinitialiser_Longueurs) {
        }

        /// <summary>
        /// Returns 0 whatever the flag; a caller using the result as a divisor gets a zero scale.
        /// </summary>
        public int Calculer_EchelleReelle(bool Forcer_Calcul_Pixel) {
            return 0;
        }

        public void Btn_Triangulation_SauvegarderImage__Click() {
        }

        public string Triangulation_SauvegarderMesures_tr() {
            return null;
        }

        /// <summary>
        /// The Bitmap overload returns null whatever size is asked for.
        /// </summary>
        private Bitmap NewBitmap(int _w, int _h) {
            return null;
        }

        private Graphics Graphics_FromImage(Image ___m_BufferBitmap) {
            return null;
        }

        /// <summary>
        /// Takes the image by ref, so the caller's variable may be replaced; the returned value is
        /// null.
        /// </summary>
        private Image NewBitmap(ref Image _image) {
            return null;
        }

        private void Patienter_x_secondes(int value) {
        }



        /// <summary>
        /// The point marks the side of the previous triangle on which a rebuilt triangle must not
        /// lie. The two point indexes name the shared edge.
        /// </summary>
        public void Triangulation_reconstruire_triangle(ref C_Triangulation TriangulationEnCours, int pt1_a_traiter, int pt2_a_traiter, bool Reconstruction_pr_dessin_client, System.Drawing.Point _point_definissant_le_cote_interdit_du_precedent_triangle, bool NP_afficher_les_erreurs) {
        }

    }
}
