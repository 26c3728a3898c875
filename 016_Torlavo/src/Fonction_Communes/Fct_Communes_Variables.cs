namespace Torlavo.Fonctions_Communes
{
    /// <summary>
    /// Settings shared by the forms for the whole run (read and toggled by the DPE forms).
    /// </summary>
    public static class Fct_Communes_Variables
    {
        /// <summary>
        /// True lists every operator for the DPE validation, false only the current user.
        /// </summary>
        public static bool UtilisateurValidationDPE { get; set; }
    }
}
