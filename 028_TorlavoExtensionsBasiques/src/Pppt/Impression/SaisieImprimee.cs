/*
 * Turns a form into the list of blocks that get printed: headings, grids and one-record fiches.
 * Formulaire goes through the sections in order and asks Contenu for each section's blocks,
 * skipping sections that have none. It then adds headings according to the requested level. At
 * section level, Titrer keeps the current title and subtitle across sections, so consecutive
 * sections sharing a volet or group print that heading once. Contenu keeps only lines and columns
 * holding values, then picks a works grid with prices, fiches, or a plain grid.
 */
namespace Torlavo.ExtensionsBasiques.Pppt.Impression
{
    using System;
    using System.Collections.Generic;
    using System.Linq;

    /// <summary>
    /// Mise en page brute d'un formulaire du PPPT : les sections sont
    /// des titres, les lignes saisies des enregistrements, les lignes vides n'existent pas.
    /// </summary>
    static class SaisieImprimee
    {
        /// <summary>
        /// With eight or more valued columns, each line prints as a fiche instead of a grid row.
        /// </summary>
        private const int ColonnesMaxParGrille = 7;
        private const string EnteteDuPrix = "Prix";
        private const string SuffixeEtat = "ETAT";

        public static IReadOnlyList<BlocGenere> Formulaire(FormulairePppt formulaire, NiveauTitre niveau)
        {
            List<BlocGenere> blocs = new List<BlocGenere>();
            // These persist across loop iterations, which lets headings that repeat in consecutive
            // sections be printed only once.
            string titreCourant = null;
            string sousTitreCourant = null;
            foreach (SectionPppt section in formulaire.Sections)
            {
                IReadOnlyList<BlocGenere> contenu = Contenu(section);
                // A section with nothing to print gets no heading either, and it leaves the
                // current heading state as it was.
                if (contenu.Count == 0)
                {
                    continue;
                }
                // At any level other than Section, every section gets its own heading; clearing
                // titreCourant makes the next volet or group heading print again.
                if (niveau != NiveauTitre.Section)
                {
                    blocs.Add(new TitreGenere(niveau, section.Titre));
                    titreCourant = null;
                }
                else if (section.Volet.Length > 0)
                {
                    // The volet is the heading and the tab is the subheading.
                    Titrer(blocs, section.Volet, section.Onglet, ref titreCourant, ref sousTitreCourant);
                }
                else if (section.Groupe.Length > 0)
                {
                    // The section title is used as subheading unless it equals the group name with
                    // case ignored; in that case null means no subheading.
                    string libelle = string.Equals(section.Titre, section.Groupe, StringComparison.OrdinalIgnoreCase) ? null : section.Titre;
                    Titrer(blocs, section.Groupe, libelle, ref titreCourant, ref sousTitreCourant);
                    // Clearing the subheading means the next section in the same group prints its
                    // subheading again, even when it is the same text.
                    sousTitreCourant = null;
                }
                else
                {
                    // A section with neither volet nor group gets only its own title, and clearing
                    // titreCourant makes a following volet or group heading print anew.
                    blocs.Add(new TitreGenere(NiveauTitre.Section, section.Titre));
                    titreCourant = null;
                }
                blocs.AddRange(contenu);
            }
            return blocs;
        }

        private static void Titrer(List<BlocGenere> blocs, string titre, string sousTitre, ref string titreCourant, ref string sousTitreCourant)
        {
            // A new heading resets the subheading, so the same subheading under a different
            // heading is printed again.
            if (!string.Equals(titre, titreCourant, StringComparison.Ordinal))
            {
                blocs.Add(new TitreGenere(NiveauTitre.Section, titre));
                titreCourant = titre;
                sousTitreCourant = null;
            }
            // A null subheading adds nothing and leaves the current one as it is.
            if (sousTitre != null && !string.Equals(sousTitre, sousTitreCourant, StringComparison.Ordinal))
            {
                blocs.Add(new TitreGenere(NiveauTitre.SousSection, sousTitre));
                sousTitreCourant = sousTitre;
            }
        }

        /// <summary>
        /// Une section s'imprime en fiches si elle est une carte ou porte plus de sept
        /// colonnes ; une section de travaux ajoute son prix, comme sur le formulaire.
        /// </summary>
        private static IReadOnlyList<BlocGenere> Contenu(SectionPppt section)
        {
            // Only lines with at least one valued column are kept; works columns count only when
            // their text parses into at least one item.
            List<LignePppt> lignes = section.Lignes.Where(delegate (LignePppt ligne) { return section.Colonnes.Any(delegate (ColonnePppt colonne) { return APourValeur(ligne, colonne); }); }).ToList();
            if (lignes.Count == 0)
            {
                return new List<BlocGenere>();
            }
            // Columns are kept only when at least one kept line has a value in them, so the width
            // test below counts valued columns only.
            List<ColonnePppt> colonnes = section.Colonnes.Where(delegate (ColonnePppt colonne) { return lignes.Any(delegate (LignePppt ligne) { return APourValeur(ligne, colonne); }); }).ToList();
            // A works column takes precedence over the card flag and the column count.
            ColonnePppt travaux = colonnes.FirstOrDefault(delegate (ColonnePppt colonne) { return colonne.EstTravaux; });
            if (travaux != null)
            {
                return new BlocGenere[] { GrilleDeTravaux(colonnes, lignes, travaux) };
            }
            if (section.EstCarte || colonnes.Count > ColonnesMaxParGrille)
            {
                // Each fiche lists only the fields that this line fills.
                return lignes.Select(delegate (LignePppt ligne) { return new FicheGeneree(colonnes.Where(delegate (ColonnePppt colonne) { return APourValeur(ligne, colonne); }).Select(delegate (ColonnePppt colonne) { return new ChampGenere(colonne.Libelle, Cellule(ligne, colonne)); })); }).ToList<BlocGenere>();
            }
            return new BlocGenere[] { new GrilleGeneree(
                colonnes.Select(delegate (ColonnePppt colonne) { return colonne.Libelle; }),
                lignes.Select(delegate (LignePppt ligne) { return new LigneRapport(false, colonnes.Select(delegate (ColonnePppt colonne) { return Cellule(ligne, colonne); })); })) };
        }

        /// <summary>
        /// Une ligne de travaux tient sur une ligne du tableau officiel : son prix vient
        /// derrière, ses prestations restent dans une liste à puces.
        /// </summary>
        private static GrilleGeneree GrilleDeTravaux(List<ColonnePppt> colonnes, List<LignePppt> lignes, ColonnePppt colonneTravaux)
        {
            // The headers gain a final "Prix" column; the last argument lists the indexes of
            // columns that carry badges, plus colonnes.Count, which is the index of the price
            // column.
            return new GrilleGeneree(
                colonnes.Select(delegate (ColonnePppt colonne) { return colonne.Libelle; }).Concat(new string[] { EnteteDuPrix }),
                lignes.Select(delegate (LignePppt ligne) { return new LigneRapport(false, colonnes.Select(delegate (ColonnePppt colonne) { return CelluleDeTravaux(ligne, colonne); }).Concat(new CelluleRapport[] { new CelluleRapport(Prix(ligne, colonneTravaux)) })); }),
                Enumerable.Range(0, colonnes.Count).Where(delegate (int rang) { return Pastilles.PorteDesPastilles(colonnes[rang]); }).Concat(new int[] { colonnes.Count }));
        }

        /// <summary>Une cellule de travaux porte la pastille de ses prestations, s'il y en a une.</summary>
        private static CelluleRapport CelluleDeTravaux(LignePppt ligne, ColonnePppt colonne)
        {
            CelluleRapport cellule = Cellule(ligne, colonne);
            // The badge comes from the cell's displayed text, which is the list of designations.
            PastilleRapport pastille = Pastilles.PorteDesPastilles(colonne) ? Pastilles.DeTravaux(colonne, cellule.Texte) : null;
            return pastille == null ? cellule : new CelluleRapport(cellule.Texte, cellule.Image, pastille);
        }

        private static string Prix(LignePppt ligne, ColonnePppt colonneTravaux)
        {
            // Sums TotalTTC or TotalHT over the parsed items depending on AvecTva; for example,
            // items of 100 and 50 HT give Montant(150) followed by " HT".
            return RapportPppt.Montant(LigneTravaux.Lire(ligne.Brute(colonneTravaux.Suffixe)).Sum(delegate (LigneTravaux travail) { return colonneTravaux.AvecTva ? travail.TotalTTC : travail.TotalHT; })) + (colonneTravaux.AvecTva ? " TTC" : " HT");
        }

        private static CelluleRapport Cellule(LignePppt ligne, ColonnePppt colonne)
        {
            // An image column prints empty text and passes the raw value as the image.
            if (colonne.EstImage)
            {
                return new CelluleRapport(string.Empty, ligne.Brute(colonne.Suffixe));
            }
            string texte = colonne.EstTravaux ? Travaux(ligne.Brute(colonne.Suffixe)) : ligne.Texte(colonne.Suffixe);
            // Only a column whose Suffixe is exactly "ETAT" gets a document-state badge.
            PastilleRapport pastille = colonne.Suffixe == SuffixeEtat ? Pastilles.DEtatDeDocument(texte) : null;
            return new CelluleRapport(texte, null, pastille);
        }

        private static bool APourValeur(LignePppt ligne, ColonnePppt colonne)
        {
            return colonne.EstTravaux ? LigneTravaux.Lire(ligne.Brute(colonne.Suffixe)).Count > 0 : ligne.APourValeur(colonne);
        }

        private static string Travaux(string valeur)
        {
            // A works cell shows each item's designation, one per line, without amounts.
            return RapportPppt.Lignes(LigneTravaux.Lire(valeur).Select(delegate (LigneTravaux travail) { return travail.Designation; }));
        }
    }
}
