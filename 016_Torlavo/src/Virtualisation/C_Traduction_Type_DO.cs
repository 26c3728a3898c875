// The labels of the ordering party's and the recipient's types, and the program state that
// Mdl_Traduction_Type_DO_Destinataire reads.
using System.Data;

namespace Torlavo.Virtualisation
{
    public static class C_Traduction_Type_DO
    {
        public const string Const_Type_DO_Apporteur = "Apporteur Affaire";
        public const string Const_Type_DO_Locataire = "Locataire";
        public const string Const_Type_DO_Notaire = "Acheteur / Présent Notaire";
        public const string Const_Type_DO_Proprietaire = "Bailleur";
        public const string Const_Type_DO_Autre = "Autre";

        public const string Const_Traduction_Type_Destinataire_Proprietaire = "Bailleur";
        public const string Const_Traduction_Type_Destinataire_Notaire = "Acheteur / Présent Notaire";
        public const string Const_Traduction_Type_Destinataire_Agence = "Apporteur Affaire";
        public const string Const_Traduction_Type_Destinataire_DOrdre = "Custom";
    }

    internal static class ModuleMain
    {
        internal static readonly C_Access_Constantes gFO_Virtualisation_Access_Constantes = new C_Access_Constantes();
    }

    /// <summary>The constants of the program's Access base: none here (Access has no provider under Mono).</summary>
    internal class C_Access_Constantes
    {
        internal DataRow DestinatairesRow = null;
    }

    /// <summary>The edition of the program.</summary>
    internal static class Versioning
    {
        internal static bool bVersion_Nantes = false;
    }
}
