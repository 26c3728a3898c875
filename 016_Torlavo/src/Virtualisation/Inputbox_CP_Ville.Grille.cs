// The rest of the postal code / town window (the handlers its designer names): the towns' grid is
// refreshed as the town is typed, and a double click on a row gives its postal code, town and country
// to the caller's fields.
using System.Windows.Forms;
using Torlavo.Fonction_Communes;

namespace Torlavo.Virtualisation
{
    public partial class Inputbox_CP_Ville
    {
        private void Actialiser_DTGV()
        {
            if (_Form_Load == true)
                Mdl_Diag_Codep.DTGV_Villes_Add_TR(ref _DTGV_Villes, "Code:" + Txt_CP.Text + ";Ville:" + Txt_Ville.Text + ";", Mdl_Diag_Codep.Retourner_Pays(CP_Pays.Text).Pays_Lowercase);
        }

        private void DTGV_Villes_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex < 0 || !(DTGV_Villes.Rows[e.RowIndex].DataBoundItem is clsDTGV_Villes ville))
                return;
            CP_txtbox.Text = ville.CodePostal;
            Ville_par_dafaut.Text = ville.Ville;
            if (!string.IsNullOrEmpty(ville.Pays))
                CP_Pays.Text = ville.Pays;
            DialogResult = DialogResult.OK;
        }
    }

    /// <summary>The texts of the postal code / town window (the same in every language: there is no translation table).</summary>
    public class C_Textes_CP_Ville
    {
        public string Diag_tableaux_CP_Ville => "Codes postaux et villes";
        public string Diag_Label_CP_Ville => "Code postal et ville";
        public string Diag_Tableaux_Colonne_Code_Postal => "Code postal";
        public string Diag_Tableaux_Colonne_Ville => "Ville";
        public string Diag_Tableaux_Colonne_Pays => "Pays";
    }

    public class C_Textes_Datagridview
    {
        public C_Textes_CP_Ville Diag_CP_Ville { get; } = new C_Textes_CP_Ville();
    }

    public class C_Textes_Langue
    {
        public C_Textes_Datagridview Application_Datagridview { get; } = new C_Textes_Datagridview();
    }

    public static class C_Langue_Textes_Fenetres
    {
        extension(C_Langues_Logiciel.C_Langue_Logiciel langue)
        {
            public C_Textes_Langue Langues => new C_Textes_Langue();
        }
    }
}
