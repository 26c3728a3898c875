/*
 * Edits a weather text held in a combo box that the caller supplies. On load it may replace that
 * text from a looked-up key, then it fills a weather list. On validation it appends the chosen
 * weather and temperature to the caller's text, each wrapped in selection markers. The caller must
 * assign Txt_Meteo before the form loads, since the Load handler reads it. Validating by button or
 * by Enter writes back into Txt_Meteo and sets the dialog result to OK.
 */
using System;
using System.Data;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Torlavo.Fonction_Communes;
using static Torlavo.Fonction_Communes.C_Langues_Logiciel;

namespace Torlavo.Virtualisation
{
    internal partial class Frm_Edition_Meteo
    {
        /// <summary>
        /// The form reads and writes this combo box but never creates it.
        /// </summary>
        public ComboBox Txt_Meteo;
        private bool Remplacer_directement = false;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public Frm_Edition_Meteo()
        {
            InitializeComponent();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Traduction(C_Langue_Logiciel _Langue)
        {
            var Description = new DataTable();
            SQL_Listing.GetTable("Description_Logiciel", Description);
            string[] tableau_texte;


            // Meteo

            tableau_texte = _Langue.GetArray("Frm_Meteo", "Label127", "any");
            if (tableau_texte != null)
            {
                // Both labels take element 1 of the language array as it is, and a missing entry
                // leaves the designer text.
                Label127.Text = tableau_texte[1];
            }

            tableau_texte = _Langue.GetArray("Frm_Meteo", "Label128", "any");
            if (tableau_texte != null)
            {
                Label128.Text = tableau_texte[1];
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Frm_Meteo_Load(object sender, EventArgs e)
        {
            string charge = "";
            // The lookup returns a nullable flag, and a null result counts as not found, which
            // leaves Txt_Meteo unchanged.
            var pkBien = C_Fonction_Majuscule_Fr_Virtualisation.Get_Cle_Bien(Txt_Meteo.Text, ref charge, "", "nature charge");
            if (pkBien ?? false)
            {
                // On a hit the looked-up value is split at '#': the first part stays in charge and
                // the second part becomes the displayed text.
                string[] split_bat = charge.Split(new char[] { '#' });
                charge = split_bat[0];
                Txt_Meteo.Text = split_bat[1];
            }
            // The six entries are added on each load, and the list starts empty from the designer.
            Cmb_Meteo.Items.Add("Tempête");
            Cmb_Meteo.Items.Add("Sirocco");
            Cmb_Meteo.Items.Add("Là");
            Cmb_Meteo.Items.Add("ombrageux");
            Cmb_Meteo.Items.Add("Ébloui");
            Cmb_Meteo.Items.Add("général");
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private string concatener_champ_meteo()
        {
            // Pieces are appended in a fixed order and empty ones are skipped. For example, with
            // Txt_Meteo "Pluie", weather "Sirocco" and an empty temperature, the result is "Pluie"
            // followed by "Sirocco" between the start and end selection markers.
            string Txt = "";
            if (!string.IsNullOrEmpty(Txt_Meteo.Text))
            {
                Txt = Txt_Meteo.Text;
            }
            if (!string.IsNullOrEmpty(Cmb_Meteo.Text))
            {
                Txt += C_Icixml.cst_deb_icixml_selection + Cmb_Meteo.Text + C_Icixml.cst_fin_icixml_selection;
            }
            if (!string.IsNullOrEmpty(Cmb_temperature.Text))
            {
                Txt += C_Icixml.cst_deb_icixml_selection + Cmb_temperature.Text + C_Icixml.cst_fin_icixml_selection;
            }
            return Txt;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Btn_Valider_lettre_Click(object sender, EventArgs e)
        {
            Txt_Meteo.Text = concatener_champ_meteo();
            // Setting DialogResult closes the form when it was shown as a modal dialog and tells
            // the caller the edit was accepted.
            DialogResult = DialogResult.OK;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Txt_Prochaine_lettre_KeyDown(object sender, KeyEventArgs e)
        {
            // Key value 13 is Enter, which validates the same way the button does.
            if (e.KeyValue == 13)
            {
                Btn_Valider_lettre_Click(Btn_Valider, new EventArgs());
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Button7_Click(object sender, EventArgs e)
        {
            // Clears the weather choice and the temperature but keeps Txt_Meteo. The clear button
            // below does the opposite and empties only Txt_Meteo.
            Cmb_Meteo.Text = "";
            Cmb_temperature.Text = "";
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ButtonEff_Click(object sender, EventArgs e)
        {
            Txt_Meteo.Text = "";
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ButtonSupp_Click(object sender, EventArgs e)
        {
        }
    }
}
