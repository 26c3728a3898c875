/*
 * Loads PNG images embedded as manifest resources of the executing assembly; each property read
 * builds a new bitmap that the caller owns, or null if the resource is absent.
 */
namespace Torlavo.Controles.DemandeModification
{
    /// <summary>
    /// Accès aux ressources embarquées du projet Torlavo.Controles.DemandeModification.
    /// Les images sont chargées depuis le manifest (assembly résource : Torlavo.Controles.DemandeModification.Resources.*.png).
    /// </summary>
    internal static class DemandeModificationResources
    {
        private static System.Drawing.Bitmap LoadBitmap(string fileName)
        {
            using (System.IO.Stream stream = System.Reflection.Assembly
                .GetExecutingAssembly()
                .GetManifestResourceStream("Torlavo.Controles.DemandeModification.Resources." + fileName))
            {
                // A missing resource gives null rather than an exception.
                if (stream == null) return null;
                using (System.Drawing.Bitmap source = new System.Drawing.Bitmap(stream))
                {
                    // The copy detaches the image from the stream, which GDI+ needs open for a
                    // stream-based bitmap but which is disposed on return.
                    return new System.Drawing.Bitmap(source);
                }
            }
        }

        /// <summary>
        /// Each name is appended to the resource prefix and must match the embedded file name
        /// exactly, dash or underscore included.
        /// </summary>
        internal static System.Drawing.Bitmap camera_photo { get { return LoadBitmap("camera_photo.png"); } }
        internal static System.Drawing.Bitmap enregistrer_30x30 { get { return LoadBitmap("enregistrer-30x30.png"); } }
        internal static System.Drawing.Bitmap gomme { get { return LoadBitmap("gomme.png"); } }
        internal static System.Drawing.Bitmap supp16_16 { get { return LoadBitmap("supp16_16.png"); } }
    }
}
