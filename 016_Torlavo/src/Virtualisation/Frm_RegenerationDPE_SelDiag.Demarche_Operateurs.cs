// The names that Frm_RegenerationDPE_SelDiag reads:
// the démarche chosen for the regeneration, the current user's operator number and the role codes kept
// in an operator's signature field.
namespace Torlavo.Virtualisation
{
    internal partial class Frm_RegenerationDPE_SelDiag
    {
        /// <summary>The démarche (prestation) the diagnostician is chosen for.</summary>
        internal string Libelle_Demarches;
    }

    /// <summary>The démarches an operator is listed under (shown as its "Prestation / Contexte").</summary>
    internal static class C_Libelle_Demarches
    {
        internal const string DEMANDE_CLASSE_ENERGIE = "Demande de classe énergie";
    }

    /// <summary>Values of the current session.</summary>
    internal static partial class Constantes
    {
        /// <summary>The operator number (C_Informations_operateurs.ID) of the user of the program.</summary>
        internal static int ID_Utilisateur;
    }

    /// <summary>The role codes of an operator's Signature: qualified user, simple user (visitor), administrator.</summary>
    internal static class ConstantesOperateurs
    {
        internal const string Signature_Utilisateur = "Utilisateur";
        internal const string Signature_Visiteur = "Visiteur";
        internal const string Signature_Admin = "Admin";
    }
}
