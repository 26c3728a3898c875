/*
 * Turns the rows of the "travaux" section into works items. Lire parses each row's detail JSON
 * through LigneTravaux.Lire and keeps the row only when it has a code and a positive total. The
 * constructor then copies the other displayed fields from that row by key. Cout sums the detail
 * rows with or without VAT, following the detail column's flag, while the keep-or-drop test always
 * uses totals with VAT.
 */
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json.Linq;

namespace Torlavo.ExtensionsBasiques.Pppt.Impression {
    /// <summary>Poste de travaux : désignation, nature, état, classement, niveau et lignes de travaux.</summary>
    public sealed class PosteTravaux {
        private readonly string _poste;
        private readonly string _categorieDesignation;
        private readonly string _categorieCode;
        private readonly string _etat;
        private readonly string _classement;
        private readonly string _niveau;
        private readonly string _commentaire;
        private readonly string _image;
        private readonly IReadOnlyList<LigneTravaux> _travaux;
        /// <summary>
        /// Taken from the detail column, this flag decides whether Montant, and so Cout, adds TTC
        /// or HT amounts.
        /// </summary>
        private readonly bool _avecTva;

        private PosteTravaux(
            string poste,
            LignePppt ligne,
            IReadOnlyList<LigneTravaux> travaux,
            bool avecTva) {
            _poste = poste;
            _categorieDesignation = ligne.Brute("categorie-designation");
            _categorieCode = ligne.Brute("categorie-code");
            _etat = ligne.Brute("etat");
            _classement = ligne.Brute("tag-categorie");
            _niveau = ligne.Brute("niveau");
            _commentaire = ligne.Brute("commentaire");
            _image = ligne.Brute("image");
            _travaux = travaux;
            _avecTva = avecTva;
        }

        /// <summary>Code du poste.</summary>
        public string Poste {
            get {
                return _poste;
            }
        }

        public string Designation {
            get {
                return _categorieDesignation;
            }
        }

        public string Nature {
            get {
                return _categorieCode;
            }
        }

        public string Etat {
            get {
                return _etat;
            }
        }

        public string Classement {
            get {
                return _classement;
            }
        }

        public string Niveau {
            get {
                return _niveau;
            }
        }

        public string Commentaire {
            get {
                return _commentaire;
            }
        }

        public string Image {
            get {
                return _image;
            }
        }

        public IReadOnlyList<LigneTravaux> Travaux {
            get {
                return _travaux;
            }
        }

        public bool AvecTva {
            get {
                return _avecTva;
            }
        }

        /// <summary>Coût total du poste : somme des montants des lignes de travaux.</summary>
        public decimal Cout {
            get {
                decimal total = 0;
                // An empty detail list would give 0, but Lire never yields such an item because it
                // requires a positive sum.
                foreach (LigneTravaux ligne in _travaux) { total += Montant(ligne); }
                return total;
            }
        }

        /// <summary>Empreinte du poste, établie sur les désignations de ses lignes de travaux.</summary>
        public string Empreinte {
            get {
                // Designations are joined with the ASCII unit separator. They are never blank,
                // since LigneTravaux.Lire drops blank ones, so the "0" result arises only with no
                // detail rows.
                string valeur = string.Join("\x1F", _travaux.Select(ligne => ligne.Designation));
                return string.IsNullOrEmpty(valeur) ? "0" : "1;S;" + valeur;
            }
        }

        /// <summary>
        /// Postes de travaux de la section Travaux.
        /// Les lignes sans poste ou sans coût sont ignorées.
        /// </summary>
        internal static IEnumerable<PosteTravaux> Lire(SectionPppt section) {
            // Lire is an iterator, so nothing runs until enumeration. A detail cell holding
            // invalid JSON throws PppAnomalieException only when its row is reached.
            if (section.Code != "travaux") { yield break; }
            ColonnePppt colonneTravaux = section.Colonne("lignes-travaux");
            // Without a detail column no works can be read, so the section yields no items at all.
            if (colonneTravaux == null) { yield break; }
            foreach (LignePppt ligne in section.Lignes) {
                string poste = ligne.Brute("poste");
                if (string.IsNullOrWhiteSpace(poste)) { continue; }
                // The detail column's suffix is the key under which each row holds its JSON detail
                // text.
                IReadOnlyList<LigneTravaux> travaux = LigneTravaux.Lire(ligne.Brute(colonneTravaux.Suffixe));
                decimal cout = 0;
                foreach (LigneTravaux lt in travaux) { cout += lt.TotalTTC; }
                // The test uses TTC even when the column is without VAT: lines of 2 × 100 at tva
                // 20 sum to 240 and are kept, though Cout will then report 200.
                if (cout <= 0) { continue; }
                yield return new PosteTravaux(
                    poste,
                    ligne,
                    travaux,
                    colonneTravaux.AvecTva);
            }
        }

        /// <summary>Montant d'une ligne, TTC ou HT selon la colonne de travaux.</summary>
        private decimal Montant(LigneTravaux ligne) {
            return _avecTva ? ligne.TotalTTC : ligne.TotalHT;
        }
    }
}
