/*
 * Shows a grid of conclusions under a heading label, translates the form's title, label and column
 * headers, and lays both controls out from the form size. Traduction reads a language table and a
 * software description table. Each text comes from its language entry, and falls back to the
 * description row or to a translated default word when the entry yields nothing. The Resize
 * handler places the controls, and Actualiser reruns it on demand. The Load handler only raises a
 * public flag.
 */
using System;
using System.Data;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Torlavo.Control_Vblend;
using Torlavo.Fonction_Communes;
using static Torlavo.Fonction_Communes.C_Langues_Logiciel;

namespace Torlavo.Virtualisation
{
    public partial class Frame_Avertissement_Fil_Rouge : Form
    {
        /// <summary>
        /// Becomes true once the Load event has fired, and nothing here resets it.
        /// </summary>
        public bool _formLoaded = false;
        private Torlavo.Control_Vblend.C_Sizer Cs;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public Frame_Avertissement_Fil_Rouge()
        {
            InitializeComponent();
            Cs = new Torlavo.Control_Vblend.C_Sizer(this);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Traduction(C_Langue_Logiciel _Langue)
        {
            // The description table is loaded up front because every fallback below reads its
            // first row, so any fallback needs this table to hold at least one row.
            var Description = new DataTable();
            SQL_Listing.GetTable("Description_Logiciel", Description);
            string[] tableau_texte;

            // The title uses the language entry when it extracts to non-empty text. A missing
            // entry and an empty one both fall back to the software name column.
            tableau_texte = _Langue.GetArray("Frm_AvertissementFilRouge", "Title", "any");
            if (tableau_texte != null)
            {
                string Txt = C_Icixml.ExtractTexteFromTableau(tableau_texte);
                if (Txt != "")
                {
                    Text = Txt;
                }
                else
                {
                    Text = (string)Description.Rows[0]["Logiciel_Nom"];
                }
            }
            else
            {
                Text = (string)Description.Rows[0]["Logiciel_Nom"];
            }

            tableau_texte = _Langue.GetArray("Frm_AvertissementFilRouge", "Label59", "any");
            if (tableau_texte != null)
            {
                // The label takes element 1 of the array as it is, with no extraction and no
                // fallback, so a missing entry leaves the designer text.
                VLabel59.Text = tableau_texte[1];
            }

            // Each column header follows the same rule. Non-empty extracted text is used as is,
            // and empty text is replaced by a default word translated through the description's
            // initial language. When the entry is missing, the designer header stays untouched.
            tableau_texte = _Langue.GetArray("Frm_AvertissementFilRouge.DTGV_Liste_Conclusions_Prestation", "HeaderText", "any");
            if (tableau_texte != null)
            {
                string Txt = C_Icixml.ExtractTexteFromTableau(tableau_texte);
                if (Txt != "")
                {
                    DTGV_Liste_Conclusions_Prestation.HeaderText = Txt;
                }
                else
                {
                    DTGV_Liste_Conclusions_Prestation.HeaderText = Traduction_Langue.Retourner_Texte("Résultat", Description.Rows[0]["Init_Langue"]);
                }
            }

            tableau_texte = _Langue.GetArray("Frm_AvertissementFilRouge.DTGV_Liste_Conclusions_Valider", "HeaderText", "any");
            if (tableau_texte != null)
            {
                string Txt = C_Icixml.ExtractTexteFromTableau(tableau_texte);
                if (Txt != "")
                {
                    DTGV_Liste_Conclusions_Valider.HeaderText = Txt;
                }
                else
                {
                    DTGV_Liste_Conclusions_Valider.HeaderText = Traduction_Langue.Retourner_Texte("Maintenir", Description.Rows[0]["Init_Langue"]);
                }
            }

            tableau_texte = _Langue.GetArray("Frm_AvertissementFilRouge.DTGV_Liste_Conclusions_Niveau_Erreur", "HeaderText", "any");
            if (tableau_texte != null)
            {
                string Txt = C_Icixml.ExtractTexteFromTableau(tableau_texte);
                if (Txt != "")
                {
                    DTGV_Liste_Conclusions_Niveau_Erreur.HeaderText = Txt;
                }
                else
                {
                    DTGV_Liste_Conclusions_Niveau_Erreur.HeaderText = Traduction_Langue.Retourner_Texte("Niveau", Description.Rows[0]["Init_Langue"]);
                }
            }

            tableau_texte = _Langue.GetArray("Frm_AvertissementFilRouge.DTGV_Liste_Conclusions_Txt_Manuel", "HeaderText", "any");
            if (tableau_texte != null)
            {
                string Txt = C_Icixml.ExtractTexteFromTableau(tableau_texte);
                if (Txt != "")
                {
                    DTGV_Liste_Conclusions_Txt_Manuel.HeaderText = Txt;
                }
                else
                {
                    DTGV_Liste_Conclusions_Txt_Manuel.HeaderText = Traduction_Langue.Retourner_Texte("Message", Description.Rows[0]["Init_Langue"]);
                }
            }

            var PK_LAngue = KEY_LANGUE;

            // Language key 2 gets a 9 point bold Arial font for the label, and every other key
            // gets a 10 point bold sans serif font.
            if (PK_LAngue == 2)
            {
                VLabel59.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            }
            else
            {
                VLabel59.Font = new System.Drawing.Font("Microsoft Sans Serif", 10F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void OnLoadFramePrint(object sender, EventArgs e)
        {
            _formLoaded = true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void Frame_Avertissement_Fil_Rouge_Resize(object sender, EventArgs e)
        {
            // The grid is pinned at (10, 40) and sized from the form, leaving a 35 pixel right
            // margin and 120 pixels below it; an 800 by 600 form gives a 765 by 480 grid.
            DTGV_Liste_conclusions.Left = 10;
            DTGV_Liste_conclusions.Top = 40;
            DTGV_Liste_conclusions.Width = Width - 35;

            DTGV_Liste_conclusions.Height = Height - 120;

            // The label sits above the grid at (10, 5) and copies the grid's width, so it has to
            // be placed after the grid has been sized.
            VLabel59.Left = 10;
            VLabel59.Top = 5;
            VLabel59.Width = DTGV_Liste_conclusions.Width;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void Actualiser()
        {
            // Calls the resize handler directly, so the layout can be reapplied without a real
            // resize event; the handler ignores the sender and arguments it is given.
            Frame_Avertissement_Fil_Rouge_Resize(new object(), new EventArgs());
        }
    }
}
