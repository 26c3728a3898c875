// Names that the report model's files (016's PppOutils and Pastilles) use:
// the error of a PPPT that can't be read, the columns that carry badges and the states of a document.
using System;

namespace Torlavo.ExtensionsBasiques.Pppt.Impression
{
    /// <summary>Un PPPT ou un catalogue de modèles qui ne peut être lu ; le message dit pourquoi.</summary>
    public sealed class PppAnomalieException : Exception
    {
        public PppAnomalieException(string message) : base(message)
        {
        }
    }

    /// <summary>Les suffixes des colonnes dont les valeurs portent une pastille de couleur.</summary>
    internal static class Colonnes
    {
        public const string PpptPastilleRecu = "PPPT_PASTILLE_RECU";
        public const string NonReporteDispoSiPpptPastillRecu = "NON_REPORTE_DISPO_SI_PPPT_PASTILLE_RECU";
        public const string ResultatsTravauxLies = "RESULTATS_TRAVAUX_LIES";
    }
}

namespace Torlavo.ExtensionsBasiques.Pppt
{
    /// <summary>Les états d'un document du registre qui portent une pastille.</summary>
    internal static class EtatDeDocument
    {
        public const string Brouillon = "Brouillon";
        public const string Validation = "Validation";
    }
}
