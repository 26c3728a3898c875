namespace Torlavo.Fonction_Communes
{
    /// <summary>
    /// The names that C_Composants_Formulaire_Libre_DATA shows (the headers of a free form's tabs): a
    /// name is shown without its surrounding blanks, and a name never set as an empty text.
    /// </summary>
    public static class C_Filtre
    {
        public static string Filtrer_Nom(string valeur)
        {
            return (valeur ?? "").Trim();
        }
    }
}
