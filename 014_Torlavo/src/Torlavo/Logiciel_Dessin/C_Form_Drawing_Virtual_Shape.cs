/*
 * Declares the drawing form's control references: one private check box field, a constructor that
 * runs InitializeComponent, and a long run of public auto-properties. These hold tool buttons,
 * combo boxes, check boxes, labels, panels, grids and lists of buttons. Other code reaches the
 * controls only through these properties. No declaration here gives any of them a value, so each
 * reads null until something assigns it. Every accessor is marked DebuggerNonUserCode, so the
 * debugger steps over them by default.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using System.Diagnostics;
using System.Resources;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Logiciel_Dessin
{
	[DesignerGenerated()]
	internal partial class C_Form_Drawing_Virtual_Shape
	{
		/// <summary>
		/// Private field, unlike the public properties below, so code outside this class cannot
		/// reach it. It is a separate member from Chk_Affichage_Afficher_FondDeCarte and starts
		/// null until assigned.
		/// </summary>
		private System.Windows.Forms.CheckBox _Chk_Affichage_Ajuster_FondDeCarte;

		/// <summary>
		/// The explicit base() runs the base parameterless constructor before InitializeComponent.
		/// Any code added here that reads the control properties must come after that call, or it
		/// will find null references.
		/// </summary>
		[DebuggerNonUserCode()]
		public C_Form_Drawing_Virtual_Shape() : base()
		{
			//Cet appel est requis par le Concepteur Windows Form.
			InitializeComponent();
		}

		/// <summary>
		/// Each property in this block is an auto-property. Its setter only stores the reference:
		/// it does not add the control to a container, remove the old one, or move event handlers.
		/// Assigning a new control at runtime therefore leaves the previous control wherever it was
		/// placed, still wired to its handlers.
		/// </summary>
		public VIBlend.WinForms.Controls.vTabControl TabCtrl { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		/// <summary>
		/// DataGridView is written without namespace here because of the System.Windows.Forms
		/// using. It is the same type as the fully qualified DataGridView properties DTGV_CREP and
		/// DTGV_Amiante further down.
		/// </summary>
		public DataGridView DTGV_Calque_Composants_Virtuel { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		/// <summary>
		/// These four buttons are numbered pairs, but nothing in these declarations links one to
		/// another. Any pairing or mutual exclusion must come from code that uses them.
		/// </summary>
		public VIBlend.WinForms.Controls.vButton Btn_Carrez_Construction_Droite1 { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Carrez_Construction_Droite2 { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Carrez_Construction_Point1 { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Carrez_Construction_Point2 { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		/// <summary>
		/// The tool buttons from here to Btn_Texte_Texte are independent references. Putting them
		/// in the button lists at the end of the class is not done by these declarations, so a
		/// button listed here is not automatically in any of those lists.
		/// </summary>
		public VIBlend.WinForms.Controls.vButton Btn_Outils_Selection { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Outils_Selection3 { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Outils_Gomme { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Outils_Gomme2 { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Outils_Cotes { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Outils_Ligne { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Outils_Ligne2 { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Outils_Ligne3 { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Outils_Rayon { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Outils_Rect { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Outils_Dessin { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Outils_Cercle { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Outils_Fleche { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Outils_Chanfrein { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Outils_PorteD { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Outils_PorteG { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Outils_Fenetre { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Outils_Escalier { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Outils_Escalier_Tournant { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Outils_Escalier_1_4 { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Outils_Escalier_1_2 { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Ajout_Photo { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Outils_DoublePorte { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Outils_Polygone { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Outils_Arc { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Outils_Boussole { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Outils_Point { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Outils_Remplissage { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Texte_Texte { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		/// <summary>
		/// The thickness selector is a ComboBox. Code reading its choice has to handle a null
		/// SelectedItem, or a SelectedIndex of -1, when nothing is selected.
		/// </summary>
		public System.Windows.Forms.ComboBox Cmb_Outils_EpaisseurTrait { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		/// <summary>
		/// Despite its Cmb prefix, this property is typed Button, so it has no Items or
		/// SelectedIndex. Code must treat it as a button, going by the declared type rather than
		/// the name.
		/// </summary>
		public System.Windows.Forms.Button Cmb_Outils_DashStyleTrait { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.Label Lbl_Outils_CouleurTrait { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.Label Lbl_Outils_CouleurTrait2 { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		/// <summary>
		/// ToolTip is a component rather than a control. Each instance keeps its own per-control
		/// texts set through SetToolTip, so assigning a new ToolTip here starts with no texts.
		/// </summary>
		public System.Windows.Forms.ToolTip ToolTip1 { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.Label Lbl_Outils_CouleurFond { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.Button Btn_Outils_Transparent { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.ComboBox Cmb_Outils_Motifs { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.CheckBox Chk_Texte_Italique { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.CheckBox Chk_Outils_LierDeplacement { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.ComboBox Cmb_Echelle_Affichage_equipements { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.CheckBox Chk_Texte_Souligne { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.CheckBox Chk_Texte_Gras { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		/// <summary>
		/// Font size is held in a TextBox, so its Text is a string that may be empty or
		/// non-numeric. Any numeric use needs parsing with a fallback.
		/// </summary>
		public System.Windows.Forms.TextBox Txt_Texte_TaillePolice { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.TextBox Txt_Texte_Police { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.ComboBox Cmb_Texte_Texte { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		/// <summary>
		/// This is a single vListBox control, not a List of buttons, even though it shares the Lst
		/// prefix with the collection properties at the end of the class.
		/// </summary>
		public VIBlend.WinForms.Controls.vListBox Lst_General_Texte_Croquis_Pieces { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.DataGridView DTGV_CREP { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.DataGridView DTGV_Amiante { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		/// <summary>
		/// These two radio buttons clear each other automatically only if they share the same
		/// parent container, as WinForms groups radio buttons per container.
		/// </summary>
		public System.Windows.Forms.RadioButton Rbn_Affichage_AncrerGauche { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.RadioButton Rbn_Affichage_AncrerDroite { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.CheckBox Chk_Affichage_PoursuivreTrace { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		/// <summary>
		/// A vButton placed among the display check boxes; it has no Checked state of its own like
		/// its neighbours.
		/// </summary>
		public VIBlend.WinForms.Controls.vButton Btn_Affichage_ReperesCurseur { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.CheckBox Chk_Affichage_Afficher_ReperesCoordonnees { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.CheckBox Chk_Options_Afficher_Cotes { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.CheckBox Chk_Options_Mode_Plan { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.CheckBox Chk_Epaisseur_murs_Manuelle { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.CheckBox Chk_Options_Mode_Plan_a_impression { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.CheckBox Chk_Options_Generer_vue_3D { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.CheckBox Chk_Affichage_ReglesVerticales_Gauche { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.CheckBox Chk_Affichage_ReglesVerticales_Droite { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.CheckBox Chk_Affichage_ReglesHorizontales_Haut { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.CheckBox Chk_Affichage_ReglesHorizontales_Bas { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		/// <summary>
		/// The two snapping options are separate check boxes, so both can be checked at once. Code
		/// reading them has to decide what happens when both are on.
		/// </summary>
		public System.Windows.Forms.CheckBox Chk_Aimenter_sur_grille { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.CheckBox Chk_Aimenter_sur_Composants { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Mode_Lettrage { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Mode_Lettrage_Pieces { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Mode_Lettrage_P { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public VIBlend.WinForms.Controls.vButton Btn_Mode_Lettrage_F { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.CheckBox Chk_Affichage_Afficher_FondDeCarte { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.CheckBox Chk_Options_Echelle { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.CheckBox Chk_Options_AjouterTitre { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		/// <summary>
		/// Zoom and sensitivity are ComboBoxes, while TitrePlan and Unite in between are Labels
		/// despite the Cmb prefix. Labels only show text and take no user input.
		/// </summary>
		public System.Windows.Forms.ComboBox Cmb_Options_Zoom { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.Label Cmb_Options_TitrePlan { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.ComboBox Cmb_Options_Sensibilite { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.Label Cmb_Options_Unite { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		/// <summary>
		/// The height, width and scale entries with a Txt prefix are Labels, not TextBoxes. The
		/// user cannot type into them; their Text changes only through code.
		/// </summary>
		public System.Windows.Forms.Label Txt_Options_Hauteur { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.Label Txt_Options_Largeur { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.Label Lbl_Options_CouleurFond_ImageVierge { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.Label Txt_Options_Echelle { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		/// <summary>
		/// These panels group related tool options. Showing or hiding a panel also shows or hides
		/// the child controls it holds, through normal WinForms parent visibility.
		/// </summary>
		public System.Windows.Forms.Panel Pnl_Outils_Selection { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.Panel Pnl_Outils_PieceFermee { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.Panel Pnl_Outils_Demander_Mesures { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.Panel Pnl_Outils_Portes { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.Panel Pnl_Outils_Fenetres { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.Panel Pnl_Mode_Lettrage_Pieces { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.Panel Pnl_Outils_Cotes { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		/// <summary>
		/// Each fixed-width ComboBox sits next to a CheckBox. Nothing in these declarations ties
		/// the check state to the combo's Enabled state or value, so that link has to be kept by
		/// the code that uses them.
		/// </summary>
		public System.Windows.Forms.ComboBox Cmb_Porte_largeur_fixe { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.CheckBox Chk_Porte_largeur_fixe { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.ComboBox Cmb_Fenetre_largeur_fixe { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.CheckBox Chk_Fenetre_largeur_fixe { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		/// <summary>
		/// The two wall-skin thickness selectors are independent ComboBoxes. Reading either one
		/// needs the same care for an empty selection as the other combo boxes.
		/// </summary>
		public System.Windows.Forms.ComboBox Cmb_Carrez_Construction_Epaisseur_peau_exterieure { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.ComboBox Cmb_Carrez_Construction_Epaisseur_peau_interieure { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.Label Lbl_Carrez_Construction_Couleur_murs { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public System.Windows.Forms.CheckBox Chk_Options_NP_ignorer_epaisseur_traits_murs { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		/// <summary>
		/// Each button list starts null, so calling Add or enumerating it before a list is assigned
		/// throws NullReferenceException. The public setter replaces the whole list, and the old
		/// list's items are not carried over. List allows duplicates and null entries, so the same
		/// button can sit in several lists or twice in one.
		/// </summary>
		public List<VIBlend.WinForms.Controls.vButton> Lst_Boutons_Formes { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public List<VIBlend.WinForms.Controls.vButton> Lst_BoutonsGeneral { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public List<VIBlend.WinForms.Controls.vButton> Lst_BoutonsElec { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public List<VIBlend.WinForms.Controls.vButton> Lst_BoutonsPBEau_Composants { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public List<VIBlend.WinForms.Controls.vButton> Lst_BoutonsPBEau { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public List<VIBlend.WinForms.Controls.vButton> Lst_BoutonsHandicape { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public List<VIBlend.WinForms.Controls.vButton> Lst_BoutonsAmiante { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public List<VIBlend.WinForms.Controls.vButton> Lst_BoutonsCrep { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public List<VIBlend.WinForms.Controls.vButton> Lst_BoutonsGaz { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public List<VIBlend.WinForms.Controls.vButton> Lst_BoutonsAutres { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		public List<VIBlend.WinForms.Controls.vButton> Lst_BoutonsEquipements { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
		/// <summary>
		/// Last of the button lists. Like the others, it is kept apart from the individual button
		/// properties above: changing one does not change the other.
		/// </summary>
		public List<VIBlend.WinForms.Controls.vButton> Lst_BoutonsAmianteNF36020 { [DebuggerNonUserCode()] get; [DebuggerNonUserCode()] set; }
	}
}
