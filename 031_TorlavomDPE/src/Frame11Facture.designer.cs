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
    }

    [global::System.Diagnostics.DebuggerStepThrough]
    private void InitializeComponent()
    {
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
