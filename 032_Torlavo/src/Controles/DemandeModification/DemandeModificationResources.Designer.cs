using System.Drawing;
using System.Runtime.CompilerServices;

namespace Torlavo.Controles.DemandeModification
{
    internal static class DemandeModificationResources
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        private static Bitmap LoadBitmap(string fileName)
        {
            return null;
        }

        internal static Bitmap camera_photo
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
        }

        internal static Bitmap enregistrer_30x30
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
        }

        internal static Bitmap gomme
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
        }

        internal static Bitmap supp16_16
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return null;
            }
        }
    }
}
