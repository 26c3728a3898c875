/*
 * A static class with one parameterless method whose body is empty, so calling it has no effect.
 */
using System.Drawing.Imaging;

namespace Torlavo.Fonction_Communes
{
    public static class C_Images_Rep_Compression_FN
    {
        public static void C_Images_Rep_Compression_FN_Initaliser_Liste_parametres()
        {
           
        }
    }
}
