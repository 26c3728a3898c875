/*
 * Holds two static Point fields, named as frame sizes, which code in this assembly can read and
 * set; none is assigned here.
 */
using Torlavo.Fonction_Communes.Divers;
using Microsoft.VisualBasic;
using System.Drawing;
using System.Windows.Forms;

namespace Torlavo.lib.Carrez
{
    static class Mdl_Fonctions_Triangulation
    {
        internal static System.Drawing.Point Size_FrameCarrez_PieceEncombree;
        internal static System.Drawing.Point Size_FrameCarrez_Saisie;
    }
}
