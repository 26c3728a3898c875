/*
 * Dialog for picking a postal code and town. The constructor keeps references to the caller's town
 * combo box, postal-code text box and country combo box. Traduction sets the title, the label and
 * the grid headers from the given language. Edits to the text boxes go to the DTGV_Villes grid
 * through Mdl_Diag_Codep, and Input_FormClosing copies the window location into that module.
 */
using System;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Virtualisation
{
    public partial class Inputbox_CP_Ville : Form
    {
        bool Var_Modification_CP = false;
        ComboBox Ville_par_dafaut;
        TextBox CP_txtbox;
        ComboBox CP_Pays;
        /// <summary>
        /// Gate for Txt_CP_TextChanged: while it is false, postal-code edits leave the grid
        /// untouched.
        /// </summary>
        bool _Form_Load = false;

        public Inputbox_CP_Ville(ref ComboBox _Ville_par_dafaut, ref TextBox _CP_txtbox, ref ComboBox _CP_Pays)
        {
            InitializeComponent();
            Ville_par_dafaut = _Ville_par_dafaut;
            CP_txtbox = _CP_txtbox;
            CP_Pays = _CP_Pays;
        }

        public void Traduction(Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel _Langue)
        {
            this.Text = _Langue.Langues.Application_Datagridview.Diag_CP_Ville.Diag_tableaux_CP_Ville;
            Label1.Text = _Langue.Langues.Application_Datagridview.Diag_CP_Ville.Diag_Label_CP_Ville;
            // Columns are addressed by position, so the grid must already hold at least three
            // columns in code, town and country order; otherwise the indexer throws.
            DTGV_Villes.Columns[0].HeaderText = _Langue.Langues.Application_Datagridview.Diag_CP_Ville.Diag_Tableaux_Colonne_Code_Postal;
            DTGV_Villes.Columns[1].HeaderText = _Langue.Langues.Application_Datagridview.Diag_CP_Ville.Diag_Tableaux_Colonne_Ville;
            DTGV_Villes.Columns[2].HeaderText = _Langue.Langues.Application_Datagridview.Diag_CP_Ville.Diag_Tableaux_Colonne_Pays;
        }

        private void Input_FormClosing(object sender, FormClosingEventArgs e)
        {
            Torlavo.Virtualisation.Mdl_Diag_Codep.location_Input_CP_Ville = this.Location;
        }

        private void Txt_Ville_TextChanged(object sender, EventArgs e)
        {
            Actialiser_DTGV();
        }

        private void Txt_CP_TextChanged(object sender, EventArgs e)
        {
            if (_Form_Load == true)
            {
                string strPays;
                strPays = Mdl_Diag_Codep.Retourner_Pays(CP_Pays.Text).Pays_Lowercase;
                // CP_saisie is static state in Mdl_Diag_Codep, so this edit also changes the code
                // used by its later lookups.
                Mdl_Diag_Codep.CP_saisie = Txt_CP.Text;
                // Passes the backing field by ref to DTGV_Villes_Add_TR, which clears the grid and
                // rebuilds its rows from the last stored API response, Reponse_get_api_villes. It
                // tags each row with the lowercase country found from CP_Pays.
                Mdl_Diag_Codep.DTGV_Villes_Add_TR(ref _DTGV_Villes, "Code:" + Txt_CP.Text + ";Ville:" + Txt_Ville.Text + ";", strPays);
            }
        }
    }
}
