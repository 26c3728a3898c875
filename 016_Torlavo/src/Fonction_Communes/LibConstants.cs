// Constants that ClassException names: the character put between the parts of a
// file name built from the date (the screenshot's name).
namespace Torlavo.Fonction_Communes
{
    public static class LibConstants
    {
        public const string CaractereInterditConcatenationNomFichier = "_";
    }
}
