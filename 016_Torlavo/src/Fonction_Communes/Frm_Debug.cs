using System.Windows.Forms;

namespace Torlavo.Fonction_Communes
{
    /// <summary>
    /// The debug window that C_Debug opens: it lists the errors
    /// that Message_erreur recorded, newest last.
    /// </summary>
    internal class Frm_Debug : Form
    {
        internal readonly ListBox Liste_erreurs = new ListBox { Dock = DockStyle.Fill, HorizontalScrollbar = true };

        public Frm_Debug()
        {
            Text = "Debug";
            Width = 800;
            Height = 400;
            Controls.Add(Liste_erreurs);
        }

        /// <summary>Shows the errors kept in C_Debug.liste_erreur, those of level 0 only unless Toutes_erreurs.</summary>
        internal void Actualiser(bool Toutes_erreurs)
        {
            Liste_erreurs.Items.Clear();
            foreach (C_Erreur_VBNet erreur in C_Debug.liste_erreur)
                if (Toutes_erreurs || erreur.Niveau_erreur <= 0)
                    Liste_erreurs.Items.Add(erreur.Date_Erreur.ToString("HH:mm:ss") + "  [" + erreur.Niveau_erreur + "] " + erreur.Erreur_Torlavo + "  " + erreur.Erreur_Windows);
        }
    }
}
