/*
 * A Windows Forms window whose constructor builds its controls and then stores the component key
 * and the flag it was given. InitializeComponent, in the designer half of this partial class,
 * subscribes the handlers declared here to the text boxes, combo boxes, check box, grid, buttons
 * and the form's Load event. These methods therefore run in response to user input or to code that
 * changes those controls.
 */
using System.Runtime.CompilerServices;

namespace Torlavo.mDPE;

internal partial class Frame11Facture : global::System.Windows.Forms.Form
{
    internal C_Porte_Calcul Calcul_Composant;
    internal string Clef_code_Composant;
    internal bool Conposant_valider_immediatement_apres;
    internal global::System.Collections.Generic.List<C_DPE_Factures_Usages> dt_Cmb_facture_Usages;

    private bool _formLoaded;
    private bool _Calcul_en_cours;
    private int _ligne_dt_Cmb_Reseau_de_chaleur;
    private double Valeur_PCS_calculee;
    private double Valeur_PCS_calculee_unite_origine;

    /// <summary>
    /// NoInlining stops the JIT from folding this method into its callers, so it keeps its own
    /// frame in stack traces.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    public Frame11Facture(string Clef_Composant, bool valider_immediatement_apres)
    {
        // Must come first: the controls and their event subscriptions exist only after this call,
        // and the two fields below are set only once it returns.
        InitializeComponent();
        Clef_code_Composant = Clef_Composant;
        Conposant_valider_immediatement_apres = valider_immediatement_apres;
    }

    /// <summary>
    /// Subscribed to Form.Load, which fires once, before the window is first shown.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    private void OnLoadFrame(object sender, global::System.EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void LoadConfig()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Cmb_abonnements_DrawItem(object sender, global::System.Windows.Forms.DrawItemEventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal void EnregisterComposant()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private C_Factures_details Transformation_composant()
    {
        return null;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Chargement_composant()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal bool verifier_composant_complet()
    {
        return true;
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal void actualiser_composant()
    {
    }

    /// <summary>
    /// TextChanged fires on every edit and also whenever code assigns Text, so filling these boxes
    /// from code runs these handlers too.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Txt_annee_1_TextChanged(object sender, global::System.EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Txt_tantieme_lot_TextChanged(object sender, global::System.EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Txt_annee_3_TextChanged(object sender, global::System.EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Txt_annee_2_TextChanged(object sender, global::System.EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Txt_tantieme_copro_TextChanged(object sender, global::System.EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Btnvalider_Click(object sender, global::System.EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Chk_collectif_CheckedChanged(object sender, global::System.EventArgs e)
    {
    }

    /// <summary>
    /// SelectedIndexChanged also fires when code sets SelectedIndex or rebinds the list.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Cmb_facture_Energies_SelectedIndexChanged(object sender, global::System.EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Cmb_Reseau_de_chaleur_SelectedIndexChanged(object sender, global::System.EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Cmb_facture_Usages_SelectedIndexChanged(object sender, global::System.EventArgs e)
    {
    }

    /// <summary>
    /// CellClick also fires for header clicks, and then e.RowIndex is -1.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    private void DTGV_Listes_Zones_homogenes_CellClick(object sender, global::System.Windows.Forms.DataGridViewCellEventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void btn_lier_photo_Click(object sender, global::System.EventArgs e)
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    private void Btn_Conversion_euro_kWh_Click(object sender, global::System.EventArgs e)
    {
    }
}
