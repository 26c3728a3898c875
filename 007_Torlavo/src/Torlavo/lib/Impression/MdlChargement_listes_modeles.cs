/*
 * Loads the office and field report models from disk and shows them in the two model grids of the
 * print form. Each Actualiser method first builds a fresh list with Modeles_du_repertoire and
 * stores it in the shared Mdl_Variables field for its part. It then passes that part's grid to
 * MiseAjourListeModeles, which adds one row per model. The shared list is replaced before the grid
 * is rebuilt, so the list and the grid show the same scan.
 */
#region

using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

using Torlavo.Fonction_Communes;

using RalsaLin;

using Microsoft.VisualBasic.CompilerServices;

using Modele_Name_Rapport_Final;

using VIBlend.Utilities;
using VIBlend.WinForms.Controls;

using Globals = RalsaLin.Globals;

#endregion

namespace Torlavo.lib.Impression {
    [StandardModule]
    internal sealed class MdlChargement_listes_modeles {
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ActualiserListeAdministrative(bool Afficher_les_modeles_Exclus) {
            Mdl_Variables.ListedesModelesAdmin = Modeles_du_repertoire("Administratif");
            DataGridView grille = Mdl_Variables._Frm_Impression.DTGV_Modeles_Admin;
            // Viderliste is true here, so each refresh starts from an empty grid and calling it
            // twice does not double the rows.
            MiseAjourListeModeles(ref grille, Mdl_Variables.ListedesModelesAdmin, true, Afficher_les_modeles_Exclus, false, 0);
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void ActualiserListeTerrain(bool Afficher_les_modeles_Exclus) {
            Mdl_Variables.ListedesModelesTerrain = Modeles_du_repertoire("Terrain");
            DataGridView grille = Mdl_Variables._Frm_Impression.DTGV_Modeles_Terrain;
            MiseAjourListeModeles(ref grille, Mdl_Variables.ListedesModelesTerrain, true, Afficher_les_modeles_Exclus, false, 0);
        }

        /// <summary>
        /// The report models of one part (the office's or the field's): the Word and LibreOffice documents of
        /// that sub-folder of the models' folder, which the file named by Mot_Repertoire_des_modeles (beside
        /// the program) gives on its first line, else the folder Modeles of the program's folder. A model that
        /// cannot be written to is locked.
        /// </summary>
        private static List<Torlavo.Fonction_Communes.C_Modeles> Modeles_du_repertoire(string _partie) {
            // The models' root folder comes from the settings file when that file exists; its
            // first line is trimmed, so trailing spaces or tabs do not end up in the path.
            var programme = Mdp_Environnement_Logiciel.Ref_Variables_programme;
            string reglage = programme.Mot_Repertoire_des_modeles();
            string repertoire = System.IO.File.Exists(reglage) ? System.IO.File.ReadAllLines(reglage)[0].Trim()
                : System.IO.Path.Combine(programme.Repertoire_Programme_Diag ?? "", "Modeles");
            var modeles = new List<Torlavo.Fonction_Communes.C_Modeles>();
            // The part name is a sub-folder of the root: a root of D:\Modeles with the part
            // "Terrain" gives D:\Modeles\Terrain.
            repertoire = System.IO.Path.Combine(repertoire, _partie);
            // A missing part folder gives an empty list. The caller still clears its grid, so that
            // part's grid ends up empty.
            if (!System.IO.Directory.Exists(repertoire)) return modeles;
            // GetFiles reads only the top level of the part folder, so models in its sub-folders
            // are not listed.
            foreach (string fichier in System.IO.Directory.GetFiles(repertoire)) {
                // The extension is lower-cased so that "Rapport.DOCX" matches ".docx"; a file with
                // no extension gives "" and is skipped.
                string extension = System.IO.Path.GetExtension(fichier).ToLowerInvariant();
                if (extension != ".doc" && extension != ".docx" && extension != ".odt" && extension != ".rtf") continue;
                modeles.Add(new Torlavo.Fonction_Communes.C_Modeles {
                    Nom = System.IO.Path.GetFileNameWithoutExtension(fichier), Fichier = System.IO.Path.GetFileName(fichier),
                    CheminFichier = fichier, type_modele = _partie, Code = "",
                    Lock = (System.IO.File.GetAttributes(fichier) & System.IO.FileAttributes.ReadOnly) != 0 });
            }
            // Sorting is by name, ignoring case and using the current culture, so "abc" comes
            // before "ABD" whatever the order on disk.
            modeles.Sort((a, b) => string.Compare(a.Nom, b.Nom, System.StringComparison.CurrentCultureIgnoreCase));
            return modeles;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void Tester_presence_modeles_doc_docx() {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal static void MiseAjourListeModeles(
            ref DataGridView _DTGV, List<Torlavo.Fonction_Communes.C_Modeles> liste_complete, bool Viderliste, bool afficherExclus, bool Mettre_en_couleur, int _Taille_Checkbox) {
            // One row a model (held in its Tag): unticked, its type, name, file and code, its write flag last.
            if (Viderliste) _DTGV.Rows.Clear();
            foreach (Torlavo.Fonction_Communes.C_Modeles modele in liste_complete) {
                // Models flagged Exclus are left out unless afficherExclus is true. They stay in
                // the list passed in, so showing them again needs no rescan.
                if (modele.Exclus && !afficherExclus) continue;
                // Rows.Add returns the index of the new row, and that index is used to fetch the
                // row so it can be tagged. The nine values must follow the grid's column order.
                DataGridViewRow ligne = _DTGV.Rows[_DTGV.Rows.Add(false, modele.type_modele, modele.Nom, modele.Fichier, modele.Code, "", "", null, !modele.Lock)];
                // Keeping the model object in Tag lets a selected row lead straight back to its
                // C_Modeles, including its full path, without reading the cells.
                ligne.Tag = modele;
            }
        }
    }
}
