using System.Windows.Forms;
using VIBlend.WinForms.Controls;

namespace Torlavo.Control_Vblend
{
    /// <summary>
    /// Look of the VIBlend controls: gives a theme to every control
    /// of a collection that carries one, down through their children.
    /// </summary>
    internal static class C_GestionApparenceCtrls_Vblend
    {
        internal static void Changerapparencedescontroles(enThemes theme, Control.ControlCollection controles)
        {
            foreach (Control controle in controles)
            {
                controle.GetType().GetProperty("Theme", typeof(enThemes))?.SetValue(controle, theme);
                Changerapparencedescontroles(theme, controle.Controls);
            }
        }
    }
}
