namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Access to the program's hidden texts by number (Erreurs.Langue.Lecture(section, rang)).
    /// </summary>
    public static class Erreurs
    {
        public static class Langue
        {
            /// <summary>Hidden-text accessor: decodes nothing and gives back no text.</summary>
            public static string Lecture(int section, int rang)
            {
                return "";
            }
        }
    }
}
