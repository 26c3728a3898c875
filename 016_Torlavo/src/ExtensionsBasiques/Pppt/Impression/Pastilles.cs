/*
 * Turns cell values from some report columns, and document states, into coloured badges by looking
 * the exact value up in fixed tables of label and colour. Column tables are keyed by the column
 * suffix, ignoring case. PorteDesPastilles should be called before DeTravaux, because DeTravaux
 * indexes the dictionary directly and throws KeyNotFoundException for a column that has no table.
 * A value with no matching entry gives null, meaning no badge.
 */
using System;
using System.Collections.Generic;
using System.Drawing.Drawing2D;
using System.Linq;
using Serilog;

namespace Torlavo.ExtensionsBasiques.Pppt.Impression
{
    internal static class Pastilles
    {
        public const string NonRecu = "Non reçu";
        public const string Recu = "Reçu";

        /// <summary>
        /// The same table serves DeNiveau and the ResultatsTravauxLies column, so any change here
        /// affects both.
        /// </summary>
        private static readonly KeyValuePair<string, string>[] Niveaux = Options(
                "39. 6ème niveau application SLE12", "#c8e6c9",
                "3C1. Sous couche isolante supprimée avant pose du revêtement sol assuré. Sol non homogene conserve", "#ffcdd2",
                "3C2. Sous couche isolante supprimée avant pose du revêtement sol assuré. Sol homogene", "#ffcdd2",
                "3D1. Sous couche isolante existante arrachée avant pose du revêtement sol assuré. Sol non homogene conserve", "#ffcdd2",
                "3D2. Sous couche isolante existante arrachée avant pose du revêtement sol assuré. Sol homogene", "#ffcdd2");
        /// <summary>
        /// Only the column suffix is matched ignoring case. Cell values are later compared with
        /// ordinal, case-sensitive equality.
        /// </summary>
        private static readonly Dictionary<string, KeyValuePair<string, string>[]> TravauxParColonne = new Dictionary<string, KeyValuePair<string, string>[]>(StringComparer.OrdinalIgnoreCase)
        {
            [Colonnes.PpptPastilleRecu] = Options(
                Recu, "#c8e6c9",
                "Reçu partiellement", "#fff2cc",
                NonRecu, "#ffcdd2"),
            [Colonnes.NonReporteDispoSiPpptPastillRecu] = Options(
                "39.4.1. Diagnostic handicap réalisé (mesures LPPT) / DTO",  "#c8e6c9",
                "57. Echelle d'éxécution des travaux: modèle give up", "#ffcdd2",
                "58. Arrêté OQE dispenses pour travaux d'entretien et d'amélioration dans les copros", "#ffcdd2",
                "59. Présence d'une défaillance sécurité électrique", "#ffcdd2",
                "59.1 Défaillance électrique", "#ffcdd2",
                "59.2 Travaux coupure électique", "#ffcdd2"),
            [Colonnes.ResultatsTravauxLies] = Niveaux,
        };
        /// <summary>
        /// Each state gets a light background and its own darker text colour. Work badges, by
        /// contrast, always use black text.
        /// </summary>
        private static readonly Dictionary<string, PastilleRapport> EtatsDeDocument = new Dictionary<string, PastilleRapport>(StringComparer.OrdinalIgnoreCase)
        {
            [Pppt.EtatDeDocument.Brouillon] = PastilleRapport.Teintee(@"#efe6ff", @"#7a54c2"),
            [Pppt.EtatDeDocument.Validation] = PastilleRapport.Teintee(@"#fff2cc", @"#9c7016"),
        };

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static PastilleRapport DeTravaux(ColonnePppt colonne, string valeur)
        {
            // Throws KeyNotFoundException when the column suffix has no table.
            return DeTravaux(TravauxParColonne[colonne.Suffixe], valeur);
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool PorteDesPastilles(ColonnePppt colonne)
        {
            return TravauxParColonne.ContainsKey(colonne.Suffixe);
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static PastilleRapport DeNiveau(string valeur)
        {
            return DeTravaux(Niveaux, valeur);
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static PastilleRapport DEtatDeDocument(string valeur)
        {
            // Null, empty or blank values give no badge. Other values are trimmed, so surrounding
            // spaces and letter case do not affect the lookup.
            if (string.IsNullOrWhiteSpace(valeur))
                return null;

            return EtatsDeDocument.TryGetValue(valeur.Trim(), out var couleur)
                ? couleur
                : null;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static PastilleRapport DeTravaux(KeyValuePair<string, string>[] options, string valeur)
        {
            // Entries are checked in array order and the first exact match wins. There is no
            // trimming here, so "Reçu " with a trailing space returns null, and so does a null
            // value.
            foreach (var o in options)
                if (o.Key == valeur)
                    return PastilleRapport.Teintee(o.Value, "#000000");
            return null;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static KeyValuePair<string, string>[] Options(params string[] nomsEtCouleurs)
        {
            // Consecutive arguments are read as name then colour, so ("Reçu", "#c8e6c9") becomes
            // one pair. With an odd count the last name is dropped: 7 strings give 7 / 2 = 3
            // pairs.
            return Enumerable.Range(0, nomsEtCouleurs.Length / 2)
                .Select(rang => new KeyValuePair<string, string>(nomsEtCouleurs[2 * rang], nomsEtCouleurs[2 * rang + 1]))
                .ToArray();
        }
    }
}
