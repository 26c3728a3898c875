// The resources of the printing window (Torlavo.Ressources.Imp.Properties.Resources, which its files import):
// Resources.resx beside this file.
using System.Drawing;
using System.Resources;

namespace Torlavo.Ressources.Imp.Properties
{
    internal static class Resources
    {
        private static ResourceManager resourceMan;

        internal static ResourceManager ResourceManager =>
            resourceMan ??= new ResourceManager("Torlavo.Ressources.Imp.Properties.Resources", typeof(Resources).Assembly);

        internal static string Frm_Impression_Doc_A_Imprimer => ResourceManager.GetString("Frm_Impression_Doc_A_Imprimer");
        internal static string Frm_Impression_Volontaire => ResourceManager.GetString("Frm_Impression_Volontaire");
        internal static string Frm_Impression_Obligatoire => ResourceManager.GetString("Frm_Impression_Obligatoire");
        internal static string Frm_Impression_Rapport => ResourceManager.GetString("Frm_Impression_Rapport");
        internal static string Frm_Impression_Telecharger_Modele => ResourceManager.GetString("Frm_Impression_Telecharger_Modele");
        internal static string common_suppr => ResourceManager.GetString("common_suppr");
        internal static Bitmap warning => (Bitmap)ResourceManager.GetObject("warning");
    }
}
