// The translation of a window's texts, which 003's copies of the windows ask of the language
// (_Langue.Traduire(Me, "Frm_Changer_Langue")) and 016.b's Mdl_Traduction hands on to.
// The texts are those of the table Traductions_Formulaires.txt (embedded in 016): one line a text,
// "Window.Control|French|English|Spanish" (the window's own title under "Window"), in the order of C_Langue_Logiciel.
// The window and each control of it (a grid's columns too) that the table names for that window take the text of the
// language; a control that the table does not name, or an empty text, keeps its own.
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;

namespace Torlavo.Fonction_Communes
{
    public static class C_Traduction_Formulaires
    {
        private static Dictionary<string, string[]> textes;

        private static Dictionary<string, string[]> Textes
        {
            get
            {
                if (textes != null) return textes;
                var table = new Dictionary<string, string[]>();
                using (var flux = typeof(C_Traduction_Formulaires).Assembly.GetManifestResourceStream("Torlavo.Traductions_Formulaires.txt"))
                using (var lecteur = new StreamReader(flux))
                    for (string ligne = lecteur.ReadLine(); ligne != null; ligne = lecteur.ReadLine())
                        if (ligne.Trim() != "" && !ligne.StartsWith("#"))
                        {
                            string[] champs = ligne.Split('|');
                            table[champs[0]] = champs;
                        }
                return textes = table;
            }
        }

        /// <summary>The text of a key in the language, or null when the table has none.</summary>
        public static string Texte(this C_Langues_Logiciel.C_Langue_Logiciel _Langue, string cle)
        {
            int colonne = (int)_Langue + 1;
            return Textes.TryGetValue(cle, out string[] champs) && colonne < champs.Length && champs[colonne] != "" ? champs[colonne] : null;
        }

        public static void Traduire(this C_Langues_Logiciel.C_Langue_Logiciel _Langue, Control _Frm, string nom_formulaire)
        {
            _Frm.Text = _Langue.Texte(nom_formulaire) ?? _Frm.Text;
            Traduire_controles(_Langue, _Frm, nom_formulaire);
        }

        private static void Traduire_controles(C_Langues_Logiciel.C_Langue_Logiciel _Langue, Control parent, string nom_formulaire)
        {
            foreach (Control controle in parent.Controls)
            {
                controle.Text = _Langue.Texte(nom_formulaire + "." + controle.Name) ?? controle.Text;
                if (controle is DataGridView grille)
                    foreach (DataGridViewColumn colonne in grille.Columns)
                        colonne.HeaderText = _Langue.Texte(nom_formulaire + "." + colonne.Name) ?? colonne.HeaderText;
                Traduire_controles(_Langue, controle, nom_formulaire);
            }
        }
    }
}
