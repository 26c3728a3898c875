using System.Drawing;

namespace Torlavo.Fonction_LDiag
{
    /// <summary>The finishing colours of the input forms.</summary>
    internal static class C_Finalisation_Ldiag
    {
        /// <summary>The background of a field whose entry is accepted.</summary>
        internal static readonly Color couleur_couleur_blanc = Color.White;
    }
}
