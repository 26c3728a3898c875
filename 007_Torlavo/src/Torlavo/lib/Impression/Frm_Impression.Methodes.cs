/*
 * Runs the print form's loading, the ticking of models in the office and field grids, the model
 * icon menu, the check of a print advice string, and the start of office report generation. On
 * load, the warning icon and print count are created first, then both model lists are refreshed,
 * and only then is _formLoaded set. A click in either grid flips the tick of the clicked row, or
 * of every visible selected row when the clicked row is part of a larger selection.
 * PriseEnCompteDPE reads a three-character prefix and a dash-separated list of model names, and
 * shows a message only when the current model's name is in that list. The office generate button
 * gathers the ticked rows and prepares each model as a Word report printed to PDF for the loaded
 * dossier. It then hands that list to a Fen_Produire_Des_Documents window.
 */
using Torlavo.Ressources.Imp.Properties;
using Microsoft.VisualBasic;
using System;
using System.Drawing;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace Torlavo.lib.Impression;

internal partial class Frm_Impression : Form
{
    /// <summary>
    /// The control properties below each have a setter marked Synchronized, so every assignment
    /// locks on the form instance; the getters take no lock.
    /// </summary>
    internal virtual CheckBox Chk_Rensanor_V2_Fichier_sans_confirmation { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

    internal virtual VIBlend.WinForms.Controls.vButton Btn_Rensanor_V2_Connexion_Option { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

    internal virtual DataGridViewImageColumn DataGridViewImageColumn3 { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

    internal virtual DataGridViewImageColumn DataGridViewImageColumn4 { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

    internal virtual Label Label7 { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

    internal virtual TextBox Txt_Nom_PDF_DEFAUT { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

    internal virtual CheckBox Chk_Rensanor_V2_Envoie_NOTAIRE { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

    internal virtual VIBlend.WinForms.Controls.vButton BtnGenerePDF_Web { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

    internal virtual CheckBox Chk_Conversion_PDF_Web { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

    internal virtual VIBlend.WinForms.Controls.vButton BtnNOTAIRE { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

    internal virtual LinkLabel Lbl_EXTRANET_Info_emails { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

    internal virtual VIBlend.WinForms.Controls.vButton btnImprimerfichiersEnvois { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

    internal virtual VIBlend.WinForms.Controls.vButton Btn_telecharger_modele_de_rapport { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

    internal virtual Label Label_Office2 { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

    internal virtual Label Label_Office { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

    internal virtual Label LblFiltre { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

    internal virtual TextBox TxtFiltreTableau { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

    internal virtual TextBox TxtFilterTerrain { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

    internal virtual Label Label1 { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

    /// <summary>
    /// Unlike the other control properties, this one is private, so only code inside the form can
    /// reach the link label.
    /// </summary>
    private LinkLabel LnklblBloquage { get; [MethodImpl(MethodImplOptions.Synchronized)] set; }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public Frm_Impression()
    {
        // Builds the designer controls, so it must run before any control property is read,
        // including in CreationDesControles.
        InitializeComponent();
    }

    
    [MethodImpl(MethodImplOptions.NoInlining)]
    public void Traduction(Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel _Langue)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void TraductionCombobox()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private bool Is_Mode_Web()
    {
        // Returns true whatever the form's state, so any caller that tests it always takes the web
        // branch.
        return true;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void CtrlImpressionV1_Load(object sender, EventArgs e)
    {
        // Creates the controls and fills both model lists before the loaded flag is raised.
        Chargement_et_MiseEnFormeCtrl();
        // Set only after loading has finished, so _formLoaded is still false while
        // CreationDesControles and the two list refreshes run.
        _formLoaded = true;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal void PremierPan()
    {
        // Only forwards the call to SetPremierPlan.
        SetPremierPlan();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void SetPremierPlan()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Frm_Impression_Activated(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Frm_Impression_FormClosing(object sender, FormClosingEventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Frm_Impression_FormClosed(object sender, FormClosedEventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void CreationDesControles()
    {
        // The icon sits at 5,5 in a 23 by 17 box with Zoom sizing, so the warning image is scaled
        // to fit that box whatever its own size.
        PictureBox picWarning = new() { Name = "picWarning", SizeMode = PictureBoxSizeMode.Zoom, BackColor = Color.Transparent, Location = new Point(5, 5), Size = new Size(23, 17), TabIndex = 2 };
        TabPageWarnings.Controls.Add(picWarning);
        picWarning.Image = Resources.warning;
        // Shows the configured print count taken from sys_Configs.int_nbimpression.
        Lbl_Nbr_Impression.Value = sys_Configs.int_nbimpression;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void SetAffMsg()
    {
        // Forwards to Frm_Impression_Message.
        Frm_Impression_Message();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Frm_Impression_Message()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void SetMasqMsg()
    {
        // Forwards to Frm_Impression_FinMessage.
        Frm_Impression_FinMessage();
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Frm_Impression_FinMessage()
    {
    }

    public delegate void MessageEventHandler();

    public event MessageEventHandler Message;

    public bool AfficherMsg { get; set; }

    public delegate void FinMessageEventHandler();

    public event FinMessageEventHandler FinMessage;

    /// <summary>
    /// Expects a three-character prefix followed by model names separated by dashes. For example,
    /// "111A-B" becomes "A-B" through Mid from position 4, which is 1-based, and then the array
    /// ["A","B"]. If Ref_Nom_Modele is "B", the mandatory message is shown.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal void PriseEnCompteDPE(string Conseil_Impression_DPE)
    {
        string[] strArray;
        // Prefix "000": if the current model is listed, shows the document-to-print message and
        // passes the voluntary resource text on.
        if (Strings.Left(Conseil_Impression_DPE, 3) == "000")
        {
            strArray = Strings.Split(Strings.Mid(Conseil_Impression_DPE, 4), "-", -1);
            int x;

                {
                    x = 0;
                    // The upper bound is inclusive, so the last name is checked too. The break
                    // stops at the first match, so a name listed twice still shows only one
                    // message.
                    while (x <= strArray.GetUpperBound(0))
                    {
                        if (strArray[x] == Rapport_Liste_Type_info.Ref_Nom_Modele)
                        {
                            MessageBox.Show(Resources.Frm_Impression_Doc_A_Imprimer);
                            Frm_Impression_DPE_A_IMPRIMER(Resources.Frm_Impression_Volontaire);
                            break;
                        }
                        x++;
                    }
                }
        }
        else if (Strings.Left(Conseil_Impression_DPE, 3) == "111")
        {
            strArray = Strings.Split(Strings.Mid(Conseil_Impression_DPE, 4), "-", -1);
            int x;

                {
                    x = 0;
                    while (x <= strArray.GetUpperBound(0))
                    {
                        if (strArray[x] == Rapport_Liste_Type_info.Ref_Nom_Modele)
                        {
                            MessageBox.Show(DPE_Commun_Dictionnaire.Valeur("DPE_OBLIGATOIRE"));
                            Frm_Impression_DPE_A_IMPRIMER(Resources.Frm_Impression_Obligatoire);
                            break;
                        }
                        x++;
                    }
                }
        }
        else if (Strings.Left(Conseil_Impression_DPE, 3) == "222")
        {
            strArray = Strings.Split(Strings.Mid(Conseil_Impression_DPE, 4), "-", -1);
            int x;

                {
                    x = 0;
                    while (x <= strArray.GetUpperBound(0))
                    {
                        if (strArray[x] == Rapport_Liste_Type_info.Ref_Nom_Modele)
                        {
                            // The listed item is the R_TITRE_DPE title with every "DPE" removed
                            // and the ends trimmed. For example, "Titre DPE" gives "-Titre".
                            MessageBox.Show("Certaines informations qui seront reportées dans le " + Resources.Frm_Impression_Rapport + " sont manquantes.\r\nLa banque ou votre partenaire vont demander des informations complémentaires sur le DPE.\r\nNous vous incitons à saisir les informations suivantes :\r\n-" + DictionnaireRapportDePresentation.Valeur("R_TITRE_DPE").Replace("DPE", "").Trim());
                            break;
                        }
                        x++;
                    }
                }
        }
        else if (Strings.Left(Conseil_Impression_DPE, 3) == "333")
        {
            strArray = Strings.Split(Strings.Mid(Conseil_Impression_DPE, 4), "-", -1);
            int x;

                {
                    x = 0;
                    while (x <= strArray.GetUpperBound(0))
                    {
                        if (strArray[x] == Rapport_Liste_Type_info.Ref_Nom_Modele)
                        {
                            MessageBox.Show("Les informations qui seront reportées dans le " + DictionnaireRapportDePresentation.Valeur("N_TITRE"));
                            break;
                        }
                        x++;
                    }
                }
        }
        else if (Conseil_Impression_DPE == Rapport_Liste_Type_info.Ref_Nom_Modele)
            Frm_Impression_DPE_A_IMPRIMER(Resources.Frm_Impression_Volontaire);
    }

    public event DPE_A_IMPRIMEREventHandler DPE_A_IMPRIMER;

    /// <summary>
    /// Handlers receive the model type text chosen by PriseEnCompteDPE, either the voluntary or the
    /// mandatory resource string.
    /// </summary>
    public delegate void DPE_A_IMPRIMEREventHandler(string _type_de_modele);
    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Frm_Impression_DPE_A_IMPRIMER(string _type_de_modele)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal void AfficherTexteDeBloquage(bool tst)
    {
        // Both blocking labels share one flag, so they are always shown or hidden together here.
        Label_TexteDeBloquage.Visible = tst;
        Label_TexteDeBloquageAdmin.Visible = tst;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Chargement_et_MiseEnFormeCtrl()
    {
        // Order matters: the warning picture and print count are set up before the lists are
        // loaded.
        CreationDesControles();
        // Both lists get the same Afficher_les_modeles_Exclus flag, so excluded models are shown
        // or hidden alike in the office and field grids.
        MdlChargement_listes_modeles.ActualiserListeAdministrative(Afficher_les_modeles_Exclus);
        MdlChargement_listes_modeles.ActualiserListeTerrain(Afficher_les_modeles_Exclus);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Frm_Impression_Resize(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void TabCtrlEnvoi_SelectedIndexChanged(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void TabCtrl_SelectedIndexChanged(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void DTGV_Modeles_Admin_CellContentClick(object sender, DataGridViewCellEventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void DTGV_Modeles_Admin_CellClick(object sender, DataGridViewCellEventArgs e)
    {
        // Clicks on the column header row or the row header column have index -1 and are ignored
        // before any row lookup.
        if (e.RowIndex < 0 || e.ColumnIndex < 0) return;

        var row = DTGV_Modeles_Admin.Rows[e.RowIndex];
        // The tick cell is found by the column name Chk_choix_admin, so clicking any cell of a row
        // toggles that row's tick.
        var boolCell = (DataGridViewCheckBoxCell)row.Cells[DTGV_Modeles_Admin.Columns["Chk_choix_admin"].Index];
        // A null or non-boolean value counts as unticked, so the first click on an empty cell
        // ticks it.
        bool currentValue = boolCell.Value as bool? == true;
        bool newValue = !currentValue;

        // Appliquer aux lignes sélectionnées si la ligne cliquée est sélectionnée
        var selectedRows = DTGV_Modeles_Admin.SelectedRows.Cast<DataGridViewRow>()
                            .Where(r => r.Visible).ToList();

        bool clickedRowSelected = row.Selected;

        // Every selected row gets the single value derived from the clicked row, not its own
        // inverse. For example, if the clicked row is ticked and two other selected rows are not,
        // all three end unticked.
        if (clickedRowSelected && selectedRows.Count > 1)
        {
            foreach (DataGridViewRow selectedRow in selectedRows)
            {
                var cell = (DataGridViewCheckBoxCell)selectedRow.Cells[DTGV_Modeles_Admin.Columns["Chk_choix_admin"].Index];
                cell.Value = newValue;
            }
        }
        else boolCell.Value = newValue;

        // The column, the number 1 and the clicked cell go to RefreshOsCoche after the values are
        // written, so it sees the new state.
        RefreshOsCoche(DTGV_Modeles_Admin.Columns["Chk_choix_admin"], 1, boolCell);
        // Clears the sort arrow on the tick column's header after the values change.
        DTGV_Modeles_Admin.Columns["Chk_choix_admin"].HeaderCell.SortGlyphDirection = SortOrder.None;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void DTGV_Modeles_Admin_KeyUp(object sender, KeyEventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void FiltrerDTGV(TextBox txt, DataGridView dtgv, DataGridViewColumn colonne)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void TxtFiltreTableau_TextChanged(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void TxtFilterTerrain_TextChanged(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void DTGV_Modeles_Terrain_CellContentClick(object sender, DataGridViewCellEventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void DTGV_Modeles_Terrain_CellClick(object sender, DataGridViewCellEventArgs e)
    {
        if (e.RowIndex < 0 || e.ColumnIndex < 0) return;

        // Works like the office grid handler but on the Chk_choix_terrain column. The clicked row
        // is read from the sender grid, while the selection and column come from
        // DTGV_Modeles_Terrain.
        var grid = (DataGridView)sender;
        var row = grid.Rows[e.RowIndex];

        var boolCell = (DataGridViewCheckBoxCell)row.Cells[DTGV_Modeles_Terrain.Columns["Chk_choix_terrain"].Index];
        bool currentValue = boolCell.Value as bool? == true;
        bool newValue = !currentValue;

        // Appliquer aux lignes sélectionnées si la ligne cliquée est sélectionnée
        var selectedRows = DTGV_Modeles_Terrain.SelectedRows.Cast<DataGridViewRow>()
                            .Where(r => r.Visible).ToList();

        // Read before any value is written, so the choice between group and single toggle uses the
        // selection as it was at the click.
        bool clickedRowSelected = row.Selected;

        if (clickedRowSelected && selectedRows.Count > 1)
        {
            foreach (DataGridViewRow selectedRow in selectedRows)
            {
                var cell = (DataGridViewCheckBoxCell)selectedRow.Cells[DTGV_Modeles_Terrain.Columns["Chk_choix_terrain"].Index];
                cell.Value = newValue;
            }
        }
        else boolCell.Value = newValue;

        RefreshOsCoche(DTGV_Modeles_Terrain.Columns["Chk_choix_terrain"], 1, boolCell);
        DTGV_Modeles_Terrain.Columns["Chk_choix_terrain"].HeaderCell.SortGlyphDirection = SortOrder.None;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void DTGV_Modeles_Terrain_KeyUp(object sender, KeyEventArgs e)
    {
    }
    [MethodImpl(MethodImplOptions.NoInlining)]
    private void DTGV_Modeles_Admin_CellMouseClick(object sender, DataGridViewCellMouseEventArgs e)
    {
        // Turns the mouse arguments into cell arguments with the same column and row, so the menu
        // code can work from cell indices alone.
        DataGridView lstv = (DataGridView)sender;
        DTGV_Modeles_Admin_ICO_CellMouseClick(ref lstv, new DataGridViewCellEventArgs(e.ColumnIndex, e.RowIndex));
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void DTGV_Modeles_Admin_ICO_CellMouseClick(ref DataGridView lstv, DataGridViewCellEventArgs e)
    {
        // Any exception, such as one from a header click at index -1 or a null Nom_admin value,
        // ends the method with no menu shown.
        try
        {
            // Only the Ico_op_admin icon column opens the menu; clicks on other columns do nothing
            // here.
            if (lstv.Columns[e.ColumnIndex].Name == "Ico_op_admin")
            {
                // The first entry is a disabled title showing the model's name, centred, 240 wide
                // and MENUSTRIP_ITEMHEIGHT high like the other entries.
                ToolStripMenuItem NomItem = new() { Name = "DTGV_Modeles_Admin_ICO_CellMouseClick", Text = lstv.Rows[e.RowIndex].Cells["Nom_admin"].Value.ToString(), Image = null, Enabled = false, Size = new Size(240, MENUSTRIP_ITEMHEIGHT), AutoSize = false, TextAlign = ContentAlignment.MiddleCenter };
                ToolStripMenuItem MenuItemCoche = new() { Name = "DTGV_Modeles_Admin_ICO_CellMouseClickIcoTelecharger", Text = Resources.Frm_Impression_Telecharger_Modele, Image = _modulePublicSystemeWeb.TorlavoImageList16.Images[28], TextAlign = ContentAlignment.MiddleLeft, Enabled = true, Size = new Size(240, MENUSTRIP_ITEMHEIGHT), AutoSize = false, ImageAlign = ContentAlignment.MiddleLeft };
                // The delete entry is enabled from the Ecrire_admin cell of the grid's current
                // row, cast straight to bool.
                ToolStripMenuItem MenuSupprimer = new() { Name = "DTGV_Modeles_Admin_supprimer_item", Text = Resources.common_suppr, TextAlign = ContentAlignment.MiddleLeft, Image = _modulePublicSystemeWeb.TorlavoImageList16.Images[42], Enabled = (bool)lstv.CurrentRow.Cells["Ecrire_admin"].Value, Size = new Size(240, MENUSTRIP_ITEMHEIGHT), AutoSize = false, ImageAlign = ContentAlignment.MiddleLeft };
                ContextMenuStrip Mymenu = new() { ShowImageMargin = false, CanOverflow = false, ShowItemToolTips = false, Name = "DTGV_Modeles_Admin_menu", Size = new Size(240, MENUSTRIP_ITEMHEIGHT) };

                Mymenu.Items.Add(NomItem);
                Mymenu.Items.Add(MenuItemCoche);
                Mymenu.Items.Add(MenuSupprimer);

                // All three entries report to menupriveclick through the strip's ItemClicked
                // event, not through handlers of their own.
                Mymenu.ItemClicked += menupriveclick;
                // The width is twice the item width, so 2 × 240 gives 480.
                Mymenu.Width = MenuItemCoche.Width * 2;
                // Opens at the mouse pointer's screen position rather than at the cell.
                Mymenu.Show(Cursor.Position);
            }
        }
        catch (Exception) { }
    }


    [MethodImpl(MethodImplOptions.NoInlining)]
    private void menupriveclick(object sender, ToolStripItemClickedEventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private bool Convertir_Modele_en_docx(ref Fonction_Communes.C_Modeles model, bool Interdire_TORLAVO_Docx)
    {
        // Returns true whatever model and flag are passed.
        return true;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void BtnOuvrirTer_Click(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void BtnActualiserTer_Click(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void BtnActualiser_Click(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Btn_Certificat_Sous_Traitance_Click(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Menu_Certificat_Sous_Traitance_Click(object sender, ToolStripItemClickedEventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void lancement_generation()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Btn_WarningDOC_Click(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void BtnNOTAIRE_Click(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void BtnNOTAIRE_MouseClick(object sender, MouseEventArgs e)
    {
        // The coordinates are relative to the button, as given by the MouseClick event.
        Ajouter_menue_Notaire(BtnNOTAIRE, e.X, e.Y);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Ajouter_menue_Notaire(VIBlend.WinForms.Controls.vButton sender, int _x, int _y)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Generer__Fichier_NOTAIRE(object sender, ToolStripItemClickedEventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Mettre_en_VistaBlue()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Mettre_en_VistaBlue_tr()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void BtnGenrapportsAdmin_Click(object sender, EventArgs e)
    {
        // Passes the generation as a delegate to Procedures.ExceptionHandler instead of calling it
        // directly.
        Procedures.ExceptionHandler(Convertir_modeles_selectionnes);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Convertir_modeles_selectionnes()
    {
        // The ticked models of the office's list become the documents that the progress window produces.
        var documents = new System.Collections.Generic.List<Fonction_Communes.C_Modeles>();
        // Because of &&, only ticked rows reach the preparation step, and each is prepared in grid
        // order. A ticked row's model is still changed even when preparation returns false. For
        // example, with three ticked rows and no dossier, all three models are changed and none is
        // added.
        foreach (DataGridViewRow ligne in DTGV_Modeles_Admin.Rows)
            if (ligne.Cells["Chk_choix_admin"].Value as bool? == true && Convertir_modeles_selectionnes_tr((Fonction_Communes.C_Modeles)ligne.Tag))
                documents.Add((Fonction_Communes.C_Modeles)ligne.Tag);
        // With nothing to produce, it returns before the flag is set and before any window is
        // created.
        if (documents.Count == 0) return;
        // Set before production starts, so it is already true once Produire is called.
        Document_Word_ou_PDF_genere = true;
        new Fen_Produire_Des_Documents().Produire(documents);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private bool Convertir_modeles_selectionnes_tr(Fonction_Communes.C_Modeles model)
    {
        // An office report of the dossier loaded, kept as a Word file and printed to PDF.
        model.TypeReel = Fonction_Communes.E_Type_Reel.Rapport;
        model.TypeDeChantierEnnum = Fonction_Communes.E_TypeDeChantier.Gestion;
        // The dossier's numeric id is stored as text in DonneesSelectionnees.
        model.DonneesSelectionnees = Fonction_Communes.Mdp_Environnement_Logiciel.Ref_Variables_programme.Dossier_Client_Id.ToString();
        model.Check_File_Docx = true;
        model.Impression_PDF = true;
        // No report without a dossier loaded (the program started without one).
        return !string.IsNullOrEmpty(Fonction_Communes.Mdp_Environnement_Logiciel.Ref_Variables_programme.Dossier_Client_Sous_Repertoire);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void BtnOuvAdmin_Click(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void BtnChamp_publi_Click(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void BtnAjoutdoc_Click(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Btn_LibreOffice_Click(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Wiki_LibreOffice_Click()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void RadioOpenOffice_CheckedChanged(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Timer_MAJ_Modeles_Tick(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Gestion_modes_impression()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Actualiser_texte_type_pdf()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void ChkBoxClasserListe_CheckedChanged(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Chk_Partie_Impression_CheckStateChanged(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void ChkBoxClasserListeAdmin_CheckedChanged(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Chk_Partie_ImpressionAdmin_CheckStateChanged(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal void TexteDeBloquage()
    {
        // Shows only the main blocking label, unlike AfficherTexteDeBloquage, which also toggles
        // the admin label.
        Label_TexteDeBloquage.Visible = true;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal void Pnl_Partie_terrain_Enable(bool _Enable)
    {
        // Disabling the panel also disables every control it contains, as WinForms does for child
        // controls.
        Pnl_Partie_terrain.Enabled = _Enable;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal void MasquerTexteDeBloquage()
    {
        // Hides only the main label; the admin label keeps whatever state AfficherTexteDeBloquage
        // last gave it.
        Label_TexteDeBloquage.Visible = false;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void BtnAjoutAdmin_Click(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void BtnAjoutAdmin_MouseClick(object sender, MouseEventArgs e)
    {
        // Builds the office add menu from the click position relative to BtnAjoutAdmin.
        Ajouter_rapport_Admin_menu(BtnAjoutAdmin, e.X, e.Y);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Ajouter_rapport_Admin_menu(VIBlend.WinForms.Controls.vButton sender, int _x, int _y)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Ajouter_rapport_Admin_menu_click(object sender, ToolStripItemClickedEventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Tout_convertir_docx_repertoire()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Tout_convertir_en_docx(bool Modeles_Admin, bool Modeles_Terrain, bool Modeles_Autres)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void BtnAjoutTerr_Click(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void BtnAjoutTerr_MouseClick(object sender, MouseEventArgs e)
    {
        // Builds the field add menu from the click position relative to BtnAjoutTerr.
        Ajouter_rapport_Terrain_menu(BtnAjoutTerr, e.X, e.Y);
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Ajouter_rapport_Terrain_menu(VIBlend.WinForms.Controls.vButton sender, int _x, int _y)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Ajouter_rapport_Terrain_menu_click(object sender, ToolStripItemClickedEventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void ActualiserListeRapport_Pour_Imprimer()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void BtnActuDocAimpimer_Click(object sender, EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void BtnOuvertureRep_Click(object sender, EventArgs e)
    {
    }
}
