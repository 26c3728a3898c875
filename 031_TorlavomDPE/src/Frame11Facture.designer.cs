using System.Runtime.CompilerServices;

namespace Torlavo.mDPE;

[global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated]
internal partial class Frame11Facture : global::System.Windows.Forms.Form
{
    private System.ComponentModel.IContainer components;

    private global::VIBlend.WinForms.Controls.vButton _Btnvalider;
    private global::System.Windows.Forms.Label _Label1;
    private global::VIBlend.WinForms.Controls.vTabControl _VTabFacture;
    private global::VIBlend.WinForms.Controls.vTabPage _VTabPageDistribution;
    private global::VIBlend.WinForms.Controls.vGroupBox _VGroupBox2;
    private global::System.Windows.Forms.TextBox _Txt_tantieme_lot;
    private global::System.Windows.Forms.TextBox _Txt_tantieme_copro;
    private global::System.Windows.Forms.TextBox _Txt_annee_3;
    private global::System.Windows.Forms.TextBox _Txt_annee_2;
    private global::System.Windows.Forms.TextBox _Txt_annee_1;
    private global::System.Windows.Forms.Label _Label9;
    private global::System.Windows.Forms.Label _Label8;
    private global::System.Windows.Forms.ComboBox _Cmb_date_facture;
    private global::System.Windows.Forms.Label _Label6;
    private global::System.Windows.Forms.Label _Label5;
    private global::System.Windows.Forms.Label _Label4;
    private global::System.Windows.Forms.Label _Label11;
    private global::System.Windows.Forms.Label _Label7;
    private global::System.Windows.Forms.Label _Label3;
    private global::VIBlend.WinForms.Controls.vGroupBox _VGroupBox1;
    private global::System.Windows.Forms.Label _Label2;
    private global::System.Windows.Forms.Label _lbl_reseau_de_chaleur;
    private global::System.Windows.Forms.ComboBox _Cmb_facture_Usages;
    private global::System.Windows.Forms.ComboBox _Cmb_facture_Energies;
    private global::System.Windows.Forms.ComboBox _Cmb_Reseau_de_chaleur;
    private global::VIBlend.WinForms.Controls.vTabPage _VTabPage2;
    private global::System.Windows.Forms.ComboBox _Cmb_abonnements;
    private global::VIBlend.WinForms.Controls.vLabel _VLabel2;
    private global::System.Windows.Forms.Label _LblUComposant;
    private global::System.Windows.Forms.Label _Label10;
    private global::System.Windows.Forms.Label _Label12;
    private global::System.Windows.Forms.CheckBox _Chk_collectif;
    private global::System.Windows.Forms.CheckBox _Chk_ENR;
    private global::VIBlend.WinForms.Controls.vTabPage _VTabPage_appartements;
    private global::System.Windows.Forms.DataGridView _DTGV_Listes_Zones_homogenes;
    private global::System.Windows.Forms.DataGridViewCheckBoxColumn _Column4;
    private global::System.Windows.Forms.DataGridViewTextBoxColumn _DataGridViewTextBoxColumn22;
    private global::System.Windows.Forms.DataGridViewTextBoxColumn _DataGridViewTextBoxColumn31;
    private global::VIBlend.WinForms.Controls.vLabel _lblDTGV_Listes_Zones_homogenes;
    private global::VIBlend.WinForms.Controls.vButton _btn_lier_photo;
    private global::System.Windows.Forms.TextBox _Txt_nom_photo;
    private global::System.Windows.Forms.Label _Label14;
    private global::System.Windows.Forms.TextBox _Txt_cout_annee_3;
    private global::System.Windows.Forms.TextBox _Txt_cout_annee_2;
    private global::System.Windows.Forms.TextBox _Txt_cout_annee_1;
    private global::System.Windows.Forms.Label _Label16;
    private global::System.Windows.Forms.Label _Label19;
    private global::System.Windows.Forms.Label _Label18;
    private global::System.Windows.Forms.Label _Label15;
    private global::System.Windows.Forms.Label _Label17;
    private global::System.Windows.Forms.Label _Label13;
    private global::System.Windows.Forms.TextBox _Txt_Surface;
    private global::System.Windows.Forms.Label _Label20;
    private global::System.Windows.Forms.ToolTip _ToolTip1;
    private global::VIBlend.WinForms.Controls.vButton _Btn_Conversion_euro_kWh;

    [global::System.Diagnostics.DebuggerNonUserCode]
    protected override void Dispose(bool disposing)
    {
        try
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
        }
        finally
        {
            base.Dispose(disposing);
        }
    }

    [global::System.Diagnostics.DebuggerStepThrough]
    private void InitializeComponent()
    {
        // Every control the window declares, created and placed one under the other on its tab.
        components = new global::System.ComponentModel.Container();
        _Btnvalider = new global::VIBlend.WinForms.Controls.vButton { Name = "Btnvalider" };
        _Label1 = new global::System.Windows.Forms.Label { Name = "Label1" };
        _VTabFacture = new global::VIBlend.WinForms.Controls.vTabControl { Name = "VTabFacture" };
        _VTabPageDistribution = new global::VIBlend.WinForms.Controls.vTabPage { Name = "VTabPageDistribution" };
        _VGroupBox2 = new global::VIBlend.WinForms.Controls.vGroupBox { Name = "VGroupBox2" };
        _Txt_tantieme_lot = new global::System.Windows.Forms.TextBox { Name = "Txt_tantieme_lot" };
        _Txt_tantieme_copro = new global::System.Windows.Forms.TextBox { Name = "Txt_tantieme_copro" };
        _Txt_annee_3 = new global::System.Windows.Forms.TextBox { Name = "Txt_annee_3" };
        _Txt_annee_2 = new global::System.Windows.Forms.TextBox { Name = "Txt_annee_2" };
        _Txt_annee_1 = new global::System.Windows.Forms.TextBox { Name = "Txt_annee_1" };
        _Label9 = new global::System.Windows.Forms.Label { Name = "Label9" };
        _Label8 = new global::System.Windows.Forms.Label { Name = "Label8" };
        _Cmb_date_facture = new global::System.Windows.Forms.ComboBox { Name = "Cmb_date_facture" };
        _Label6 = new global::System.Windows.Forms.Label { Name = "Label6" };
        _Label5 = new global::System.Windows.Forms.Label { Name = "Label5" };
        _Label4 = new global::System.Windows.Forms.Label { Name = "Label4" };
        _Label11 = new global::System.Windows.Forms.Label { Name = "Label11" };
        _Label7 = new global::System.Windows.Forms.Label { Name = "Label7" };
        _Label3 = new global::System.Windows.Forms.Label { Name = "Label3" };
        _VGroupBox1 = new global::VIBlend.WinForms.Controls.vGroupBox { Name = "VGroupBox1" };
        _Label2 = new global::System.Windows.Forms.Label { Name = "Label2" };
        _lbl_reseau_de_chaleur = new global::System.Windows.Forms.Label { Name = "lbl_reseau_de_chaleur" };
        _Cmb_facture_Usages = new global::System.Windows.Forms.ComboBox { Name = "Cmb_facture_Usages" };
        _Cmb_facture_Energies = new global::System.Windows.Forms.ComboBox { Name = "Cmb_facture_Energies" };
        _Cmb_Reseau_de_chaleur = new global::System.Windows.Forms.ComboBox { Name = "Cmb_Reseau_de_chaleur" };
        _VTabPage2 = new global::VIBlend.WinForms.Controls.vTabPage { Name = "VTabPage2" };
        _Cmb_abonnements = new global::System.Windows.Forms.ComboBox { Name = "Cmb_abonnements" };
        _VLabel2 = new global::VIBlend.WinForms.Controls.vLabel { Name = "VLabel2" };
        _LblUComposant = new global::System.Windows.Forms.Label { Name = "LblUComposant" };
        _Label10 = new global::System.Windows.Forms.Label { Name = "Label10" };
        _Label12 = new global::System.Windows.Forms.Label { Name = "Label12" };
        _Chk_collectif = new global::System.Windows.Forms.CheckBox { Name = "Chk_collectif" };
        _Chk_ENR = new global::System.Windows.Forms.CheckBox { Name = "Chk_ENR" };
        _VTabPage_appartements = new global::VIBlend.WinForms.Controls.vTabPage { Name = "VTabPage_appartements" };
        _DTGV_Listes_Zones_homogenes = new global::System.Windows.Forms.DataGridView { Name = "DTGV_Listes_Zones_homogenes" };
        _Column4 = new global::System.Windows.Forms.DataGridViewCheckBoxColumn { Name = "Column4" };
        _DataGridViewTextBoxColumn22 = new global::System.Windows.Forms.DataGridViewTextBoxColumn { Name = "DataGridViewTextBoxColumn22" };
        _DataGridViewTextBoxColumn31 = new global::System.Windows.Forms.DataGridViewTextBoxColumn { Name = "DataGridViewTextBoxColumn31" };
        _lblDTGV_Listes_Zones_homogenes = new global::VIBlend.WinForms.Controls.vLabel { Name = "lblDTGV_Listes_Zones_homogenes" };
        _btn_lier_photo = new global::VIBlend.WinForms.Controls.vButton { Name = "btn_lier_photo" };
        _Txt_nom_photo = new global::System.Windows.Forms.TextBox { Name = "Txt_nom_photo" };
        _Label14 = new global::System.Windows.Forms.Label { Name = "Label14" };
        _Txt_cout_annee_3 = new global::System.Windows.Forms.TextBox { Name = "Txt_cout_annee_3" };
        _Txt_cout_annee_2 = new global::System.Windows.Forms.TextBox { Name = "Txt_cout_annee_2" };
        _Txt_cout_annee_1 = new global::System.Windows.Forms.TextBox { Name = "Txt_cout_annee_1" };
        _Label16 = new global::System.Windows.Forms.Label { Name = "Label16" };
        _Label19 = new global::System.Windows.Forms.Label { Name = "Label19" };
        _Label18 = new global::System.Windows.Forms.Label { Name = "Label18" };
        _Label15 = new global::System.Windows.Forms.Label { Name = "Label15" };
        _Label17 = new global::System.Windows.Forms.Label { Name = "Label17" };
        _Label13 = new global::System.Windows.Forms.Label { Name = "Label13" };
        _Txt_Surface = new global::System.Windows.Forms.TextBox { Name = "Txt_Surface" };
        _Label20 = new global::System.Windows.Forms.Label { Name = "Label20" };
        _ToolTip1 = new global::System.Windows.Forms.ToolTip(components);
        _Btn_Conversion_euro_kWh = new global::VIBlend.WinForms.Controls.vButton { Name = "Btn_Conversion_euro_kWh" };
        SuspendLayout();
        _DTGV_Listes_Zones_homogenes.Columns.AddRange(new global::System.Windows.Forms.DataGridViewColumn[] { _Column4, _DataGridViewTextBoxColumn22, _DataGridViewTextBoxColumn31 });
        _Label1.Location = new global::System.Drawing.Point(10, 10);
        _VTabPageDistribution.Controls.Add(_Label1);
        _VTabFacture.TabPages.Add(_VTabPageDistribution);
        _VGroupBox2.Location = new global::System.Drawing.Point(10, 36);
        _VTabPageDistribution.Controls.Add(_VGroupBox2);
        _Txt_tantieme_lot.Location = new global::System.Drawing.Point(10, 62);
        _VTabPageDistribution.Controls.Add(_Txt_tantieme_lot);
        _Txt_tantieme_copro.Location = new global::System.Drawing.Point(10, 88);
        _VTabPageDistribution.Controls.Add(_Txt_tantieme_copro);
        _Txt_annee_3.Location = new global::System.Drawing.Point(10, 114);
        _VTabPageDistribution.Controls.Add(_Txt_annee_3);
        _Txt_annee_2.Location = new global::System.Drawing.Point(10, 140);
        _VTabPageDistribution.Controls.Add(_Txt_annee_2);
        _Txt_annee_1.Location = new global::System.Drawing.Point(10, 166);
        _VTabPageDistribution.Controls.Add(_Txt_annee_1);
        _Label9.Location = new global::System.Drawing.Point(10, 192);
        _VTabPageDistribution.Controls.Add(_Label9);
        _Label8.Location = new global::System.Drawing.Point(10, 218);
        _VTabPageDistribution.Controls.Add(_Label8);
        _Cmb_date_facture.Location = new global::System.Drawing.Point(10, 244);
        _VTabPageDistribution.Controls.Add(_Cmb_date_facture);
        _Label6.Location = new global::System.Drawing.Point(10, 270);
        _VTabPageDistribution.Controls.Add(_Label6);
        _Label5.Location = new global::System.Drawing.Point(10, 296);
        _VTabPageDistribution.Controls.Add(_Label5);
        _Label4.Location = new global::System.Drawing.Point(10, 322);
        _VTabPageDistribution.Controls.Add(_Label4);
        _Label11.Location = new global::System.Drawing.Point(10, 348);
        _VTabPageDistribution.Controls.Add(_Label11);
        _Label7.Location = new global::System.Drawing.Point(10, 374);
        _VTabPageDistribution.Controls.Add(_Label7);
        _Label3.Location = new global::System.Drawing.Point(10, 400);
        _VTabPageDistribution.Controls.Add(_Label3);
        _VGroupBox1.Location = new global::System.Drawing.Point(10, 426);
        _VTabPageDistribution.Controls.Add(_VGroupBox1);
        _Label2.Location = new global::System.Drawing.Point(10, 452);
        _VTabPageDistribution.Controls.Add(_Label2);
        _lbl_reseau_de_chaleur.Location = new global::System.Drawing.Point(10, 478);
        _VTabPageDistribution.Controls.Add(_lbl_reseau_de_chaleur);
        _Cmb_facture_Usages.Location = new global::System.Drawing.Point(10, 504);
        _VTabPageDistribution.Controls.Add(_Cmb_facture_Usages);
        _Cmb_facture_Energies.Location = new global::System.Drawing.Point(10, 530);
        _VTabPageDistribution.Controls.Add(_Cmb_facture_Energies);
        _Cmb_Reseau_de_chaleur.Location = new global::System.Drawing.Point(10, 556);
        _VTabPageDistribution.Controls.Add(_Cmb_Reseau_de_chaleur);
        _VTabFacture.TabPages.Add(_VTabPage2);
        _Cmb_abonnements.Location = new global::System.Drawing.Point(10, 10);
        _VTabPage2.Controls.Add(_Cmb_abonnements);
        _VLabel2.Location = new global::System.Drawing.Point(10, 36);
        _VTabPage2.Controls.Add(_VLabel2);
        _LblUComposant.Location = new global::System.Drawing.Point(10, 62);
        _VTabPage2.Controls.Add(_LblUComposant);
        _Label10.Location = new global::System.Drawing.Point(10, 88);
        _VTabPage2.Controls.Add(_Label10);
        _Label12.Location = new global::System.Drawing.Point(10, 114);
        _VTabPage2.Controls.Add(_Label12);
        _Chk_collectif.Location = new global::System.Drawing.Point(10, 582);
        _VTabPageDistribution.Controls.Add(_Chk_collectif);
        _Chk_ENR.Location = new global::System.Drawing.Point(10, 608);
        _VTabPageDistribution.Controls.Add(_Chk_ENR);
        _VTabFacture.TabPages.Add(_VTabPage_appartements);
        _DTGV_Listes_Zones_homogenes.Location = new global::System.Drawing.Point(10, 10);
        _VTabPage_appartements.Controls.Add(_DTGV_Listes_Zones_homogenes);
        _lblDTGV_Listes_Zones_homogenes.Location = new global::System.Drawing.Point(10, 160);
        _VTabPage_appartements.Controls.Add(_lblDTGV_Listes_Zones_homogenes);
        _btn_lier_photo.Location = new global::System.Drawing.Point(10, 634);
        _VTabPageDistribution.Controls.Add(_btn_lier_photo);
        _Txt_nom_photo.Location = new global::System.Drawing.Point(10, 660);
        _VTabPageDistribution.Controls.Add(_Txt_nom_photo);
        _Label14.Location = new global::System.Drawing.Point(10, 686);
        _VTabPageDistribution.Controls.Add(_Label14);
        _Txt_cout_annee_3.Location = new global::System.Drawing.Point(10, 712);
        _VTabPageDistribution.Controls.Add(_Txt_cout_annee_3);
        _Txt_cout_annee_2.Location = new global::System.Drawing.Point(10, 738);
        _VTabPageDistribution.Controls.Add(_Txt_cout_annee_2);
        _Txt_cout_annee_1.Location = new global::System.Drawing.Point(10, 764);
        _VTabPageDistribution.Controls.Add(_Txt_cout_annee_1);
        _Label16.Location = new global::System.Drawing.Point(10, 790);
        _VTabPageDistribution.Controls.Add(_Label16);
        _Label19.Location = new global::System.Drawing.Point(10, 816);
        _VTabPageDistribution.Controls.Add(_Label19);
        _Label18.Location = new global::System.Drawing.Point(10, 842);
        _VTabPageDistribution.Controls.Add(_Label18);
        _Label15.Location = new global::System.Drawing.Point(10, 868);
        _VTabPageDistribution.Controls.Add(_Label15);
        _Label17.Location = new global::System.Drawing.Point(10, 894);
        _VTabPageDistribution.Controls.Add(_Label17);
        _Label13.Location = new global::System.Drawing.Point(10, 920);
        _VTabPageDistribution.Controls.Add(_Label13);
        _Txt_Surface.Location = new global::System.Drawing.Point(10, 946);
        _VTabPageDistribution.Controls.Add(_Txt_Surface);
        _Label20.Location = new global::System.Drawing.Point(10, 972);
        _VTabPageDistribution.Controls.Add(_Label20);
        _Btn_Conversion_euro_kWh.Location = new global::System.Drawing.Point(10, 998);
        _VTabPageDistribution.Controls.Add(_Btn_Conversion_euro_kWh);
        _VTabFacture.SetBounds(0, 0, 600, 560);
        _Btnvalider.SetBounds(250, 570, 100, 30);
        _Txt_annee_1.TextChanged += Txt_annee_1_TextChanged;
        _Txt_annee_2.TextChanged += Txt_annee_2_TextChanged;
        _Txt_annee_3.TextChanged += Txt_annee_3_TextChanged;
        _Txt_tantieme_lot.TextChanged += Txt_tantieme_lot_TextChanged;
        _Txt_tantieme_copro.TextChanged += Txt_tantieme_copro_TextChanged;
        _Btnvalider.Click += Btnvalider_Click;
        _Chk_collectif.CheckedChanged += Chk_collectif_CheckedChanged;
        _Cmb_facture_Energies.SelectedIndexChanged += Cmb_facture_Energies_SelectedIndexChanged;
        _Cmb_Reseau_de_chaleur.SelectedIndexChanged += Cmb_Reseau_de_chaleur_SelectedIndexChanged;
        _Cmb_facture_Usages.SelectedIndexChanged += Cmb_facture_Usages_SelectedIndexChanged;
        _DTGV_Listes_Zones_homogenes.CellClick += DTGV_Listes_Zones_homogenes_CellClick;
        _btn_lier_photo.Click += btn_lier_photo_Click;
        _Btn_Conversion_euro_kWh.Click += Btn_Conversion_euro_kWh_Click;
        _Cmb_abonnements.DrawItem += Cmb_abonnements_DrawItem;
        Controls.Add(_VTabFacture);
        Controls.Add(_Btnvalider);
        ClientSize = new global::System.Drawing.Size(600, 610);
        Name = "Frame11Facture";
        Load += OnLoadFrame;
        ResumeLayout(false);
    }

    internal virtual global::VIBlend.WinForms.Controls.vButton Btnvalider
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Btnvalider;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Btnvalider = value;
    }

    internal virtual global::System.Windows.Forms.Label Label1
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Label1;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Label1 = value;
    }

    internal virtual global::VIBlend.WinForms.Controls.vTabControl VTabFacture
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _VTabFacture;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _VTabFacture = value;
    }

    internal virtual global::VIBlend.WinForms.Controls.vTabPage VTabPageDistribution
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _VTabPageDistribution;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _VTabPageDistribution = value;
    }

    internal virtual global::VIBlend.WinForms.Controls.vGroupBox VGroupBox2
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _VGroupBox2;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _VGroupBox2 = value;
    }

    internal virtual global::System.Windows.Forms.TextBox Txt_tantieme_lot
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Txt_tantieme_lot;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Txt_tantieme_lot = value;
    }

    internal virtual global::System.Windows.Forms.TextBox Txt_tantieme_copro
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Txt_tantieme_copro;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Txt_tantieme_copro = value;
    }

    internal virtual global::System.Windows.Forms.TextBox Txt_annee_3
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Txt_annee_3;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Txt_annee_3 = value;
    }

    internal virtual global::System.Windows.Forms.TextBox Txt_annee_2
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Txt_annee_2;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Txt_annee_2 = value;
    }

    internal virtual global::System.Windows.Forms.TextBox Txt_annee_1
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Txt_annee_1;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Txt_annee_1 = value;
    }

    internal virtual global::System.Windows.Forms.Label Label9
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Label9;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Label9 = value;
    }

    internal virtual global::System.Windows.Forms.Label Label8
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Label8;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Label8 = value;
    }

    internal virtual global::System.Windows.Forms.ComboBox Cmb_date_facture
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Cmb_date_facture;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Cmb_date_facture = value;
    }

    internal virtual global::System.Windows.Forms.Label Label6
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Label6;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Label6 = value;
    }

    internal virtual global::System.Windows.Forms.Label Label5
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Label5;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Label5 = value;
    }

    internal virtual global::System.Windows.Forms.Label Label4
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Label4;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Label4 = value;
    }

    internal virtual global::System.Windows.Forms.Label Label11
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Label11;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Label11 = value;
    }

    internal virtual global::System.Windows.Forms.Label Label7
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Label7;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Label7 = value;
    }

    internal virtual global::System.Windows.Forms.Label Label3
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Label3;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Label3 = value;
    }

    internal virtual global::VIBlend.WinForms.Controls.vGroupBox VGroupBox1
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _VGroupBox1;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _VGroupBox1 = value;
    }

    internal virtual global::System.Windows.Forms.Label Label2
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Label2;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Label2 = value;
    }

    internal virtual global::System.Windows.Forms.Label lbl_reseau_de_chaleur
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _lbl_reseau_de_chaleur;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _lbl_reseau_de_chaleur = value;
    }

    internal virtual global::System.Windows.Forms.ComboBox Cmb_facture_Usages
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Cmb_facture_Usages;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Cmb_facture_Usages = value;
    }

    internal virtual global::System.Windows.Forms.ComboBox Cmb_facture_Energies
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Cmb_facture_Energies;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Cmb_facture_Energies = value;
    }

    internal virtual global::System.Windows.Forms.ComboBox Cmb_Reseau_de_chaleur
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Cmb_Reseau_de_chaleur;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Cmb_Reseau_de_chaleur = value;
    }

    internal virtual global::VIBlend.WinForms.Controls.vTabPage VTabPage2
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _VTabPage2;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _VTabPage2 = value;
    }

    internal virtual global::System.Windows.Forms.ComboBox Cmb_abonnements
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Cmb_abonnements;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Cmb_abonnements = value;
    }

    internal virtual global::VIBlend.WinForms.Controls.vLabel VLabel2
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _VLabel2;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _VLabel2 = value;
    }

    internal virtual global::System.Windows.Forms.Label LblUComposant
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _LblUComposant;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _LblUComposant = value;
    }

    internal virtual global::System.Windows.Forms.Label Label10
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Label10;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Label10 = value;
    }

    internal virtual global::System.Windows.Forms.Label Label12
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Label12;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Label12 = value;
    }

    internal virtual global::System.Windows.Forms.CheckBox Chk_collectif
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Chk_collectif;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Chk_collectif = value;
    }

    internal virtual global::System.Windows.Forms.CheckBox Chk_ENR
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Chk_ENR;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Chk_ENR = value;
    }

    internal virtual global::VIBlend.WinForms.Controls.vTabPage VTabPage_appartements
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _VTabPage_appartements;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _VTabPage_appartements = value;
    }

    internal virtual global::System.Windows.Forms.DataGridView DTGV_Listes_Zones_homogenes
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _DTGV_Listes_Zones_homogenes;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _DTGV_Listes_Zones_homogenes = value;
    }

    internal virtual global::System.Windows.Forms.DataGridViewCheckBoxColumn Column4
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Column4;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Column4 = value;
    }

    internal virtual global::System.Windows.Forms.DataGridViewTextBoxColumn DataGridViewTextBoxColumn22
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _DataGridViewTextBoxColumn22;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _DataGridViewTextBoxColumn22 = value;
    }

    internal virtual global::System.Windows.Forms.DataGridViewTextBoxColumn DataGridViewTextBoxColumn31
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _DataGridViewTextBoxColumn31;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _DataGridViewTextBoxColumn31 = value;
    }

    internal virtual global::VIBlend.WinForms.Controls.vLabel lblDTGV_Listes_Zones_homogenes
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _lblDTGV_Listes_Zones_homogenes;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _lblDTGV_Listes_Zones_homogenes = value;
    }

    internal virtual global::VIBlend.WinForms.Controls.vButton btn_lier_photo
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _btn_lier_photo;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _btn_lier_photo = value;
    }

    internal virtual global::System.Windows.Forms.TextBox Txt_nom_photo
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Txt_nom_photo;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Txt_nom_photo = value;
    }

    internal virtual global::System.Windows.Forms.Label Label14
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Label14;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Label14 = value;
    }

    internal virtual global::System.Windows.Forms.TextBox Txt_cout_annee_3
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Txt_cout_annee_3;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Txt_cout_annee_3 = value;
    }

    internal virtual global::System.Windows.Forms.TextBox Txt_cout_annee_2
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Txt_cout_annee_2;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Txt_cout_annee_2 = value;
    }

    internal virtual global::System.Windows.Forms.TextBox Txt_cout_annee_1
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Txt_cout_annee_1;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Txt_cout_annee_1 = value;
    }

    internal virtual global::System.Windows.Forms.Label Label16
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Label16;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Label16 = value;
    }

    internal virtual global::System.Windows.Forms.Label Label19
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Label19;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Label19 = value;
    }

    internal virtual global::System.Windows.Forms.Label Label18
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Label18;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Label18 = value;
    }

    internal virtual global::System.Windows.Forms.Label Label15
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Label15;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Label15 = value;
    }

    internal virtual global::System.Windows.Forms.Label Label17
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Label17;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Label17 = value;
    }

    internal virtual global::System.Windows.Forms.Label Label13
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Label13;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Label13 = value;
    }

    internal virtual global::System.Windows.Forms.TextBox Txt_Surface
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Txt_Surface;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Txt_Surface = value;
    }

    internal virtual global::System.Windows.Forms.Label Label20
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Label20;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Label20 = value;
    }

    internal virtual global::System.Windows.Forms.ToolTip ToolTip1
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _ToolTip1;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _ToolTip1 = value;
    }

    internal virtual global::VIBlend.WinForms.Controls.vButton Btn_Conversion_euro_kWh
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get => _Btn_Conversion_euro_kWh;
        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.Synchronized)]
        set => _Btn_Conversion_euro_kWh = value;
    }
}
