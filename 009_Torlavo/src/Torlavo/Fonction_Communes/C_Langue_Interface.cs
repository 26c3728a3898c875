using System.Drawing;
using static Torlavo.Fonction_Communes.Mdp_Environnement_Logiciel;

namespace Torlavo.Fonction_Communes
{
    /// <summary>
    /// Colours of the interface: Anormal marks a state in error.
    /// </summary>
    internal static class C_Langue_Interface
    {
        internal static readonly Color Anormal = Color.Red;
    }

    /// <summary>
    /// What the wait control's translation reads from the language it is given. In this suite the
    /// language is a plain enumeration: the program works on its own data folder, never through a
    /// network "truck" or a shared base.
    /// </summary>
    internal static class C_Langue_Logiciel_Camion
    {
        extension(C_Langues_Logiciel.C_Langue_Logiciel langue)
        {
            internal bool Camion_est_reseau => false;
            internal bool Mode_intrabase => false;
            internal string Camion_Reseau => "";
            internal string Repertoire_CIS => "";
            internal string Repertoire_Camion => Ref_Variables_programme.Repertoire_Programme_Diag ?? "";
        }
    }
}
