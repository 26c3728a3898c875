/*
 * Holds one detail row of a works item. Rows are built only by Lire, from a JSON text whose
 * "lignes" array gives the designation, quantity, unit price and VAT rate as strings. Each number
 * goes through Nombre, so a missing or unreadable value becomes 0 instead of an error. Both totals
 * are recomputed on each read from the four stored values.
 */
using System.Collections.Generic;
using System.Globalization;
using Newtonsoft.Json.Linq;

namespace Torlavo.ExtensionsBasiques.Pppt.Impression {
    /// <summary>Ligne du détail d'un poste de travaux (lignes-travaux).</summary>
    public sealed class LigneTravaux {
        private readonly string _designation;
        private readonly decimal _quantite;
        private readonly decimal _prixUnitaire;
        private readonly decimal _tva;

        private LigneTravaux(string designation, decimal quantite, decimal prixUnitaireHT, decimal tva) {
            _designation = designation;
            _quantite = quantite;
            _prixUnitaire = prixUnitaireHT;
            _tva = tva;
        }

        public string Designation {
            get {
                return _designation;
            }
        }

        public decimal Quantite {
            get {
                return _quantite;
            }
        }

        public decimal PrixUnitaireHT {
            get {
                return _prixUnitaire;
            }
        }

        public decimal Tva {
            get {
                return _tva;
            }
        }

        /// <summary>Montant HT de la ligne : quantité × prix unitaire.</summary>
        public decimal TotalHT {
            get {
                return _quantite * _prixUnitaire;
            }
        }

        /// <summary>Montant TTC de la ligne : prix unitaire TTC × quantité.</summary>
        public decimal TotalTTC {
            get {
                // The VAT is a percentage applied to the unit price: quantity 2, price 100 and tva
                // 20 give 100 × 1.2 × 2 = 240, against a TotalHT of 200.
                return _prixUnitaire * (1 + _tva / 100) * _quantite;
            }
        }

        /// <summary>
        /// Lignes détaillées du champ JSON.
        /// La colonne détail est facultative : sans elle, aucune ligne n'est lue.
        /// </summary>
        internal static IReadOnlyList<LigneTravaux> Lire(string json) {
            List<LigneTravaux> lignes = new List<LigneTravaux>();
            // An empty or whitespace text gives null and so an empty list, while text that is not
            // a JSON object throws PppAnomalieException from Json.Charger.
            JObject racine = Json.Charger(json);
            if (racine != null) {
                foreach (JToken ligne in Json.Tableau(racine, "lignes")) {
                    string designation = Json.Texte(ligne, "designation");
                    // Json.Texte returns null for a missing or blank designation, so such an entry
                    // is dropped and its numbers are never read.
                    if (designation == null) {
                        continue;
                    }
                    lignes.Add(new LigneTravaux(
                        designation,
                        Nombre(Json.Texte(ligne, "quantite")),
                        Nombre(Json.Texte(ligne, "prix-unitaire")),
                        Nombre(Json.Texte(ligne, "tva"))));
                }
            }
            return lignes;
        }

        /// <summary>Nombre décimal, tolérant la virgule comme séparateur.</summary>
        private static decimal Nombre(string valeur) {
            decimal resultat;
            // Commas become dots before an invariant-culture parse, so "12,5" reads as 12.5; null,
            // empty or unparsable text yields 0.
            string normalise = valeur == null ? "" : valeur.Trim().Replace(',', '.');
            return decimal.TryParse(
                normalise,
                NumberStyles.Number,
                CultureInfo.InvariantCulture,
                out resultat) ? resultat : 0;
        }
    }
}
