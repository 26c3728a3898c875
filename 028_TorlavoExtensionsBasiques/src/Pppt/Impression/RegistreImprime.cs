/*
 * Reshapes the administrative sections of a form into their printed layout. Copropriete sends each
 * section through Section, which picks one treatment per section code. The requested-documents
 * section becomes a register: its own lines plus the lines of the five category sections, each
 * marked received or not. Each category section loses its ETAT column and keeps only received
 * lines. The contributors section gets five computed columns, and any other section has its
 * civility column merged into the column that follows it.
 */
namespace Torlavo.ExtensionsBasiques.Pppt.Impression
{
    using System;
    using System.Collections.Generic;
    using System.Linq;

    /// <summary>
    /// Vue des sections administratives du PPPT telles qu'elles sont imprimées sur le
    /// formulaire officiel : le registre des documents avec leur état, les seuls reçus pour patrimoine,
    /// documents légaux, urbanisme, diagnostics et contrats, et les intervenants en colonnes imprimées.
    /// </summary>
    static class RegistreImprime
    {
        private const string SectionDocumentsDemandes = "ADMIN_DOCS_DEMANDES";
        private const string SectionIntervenants = "ADMIN_INTERVENANTS";
        private const string SuffixeEtat = "ETAT";
        private const string SuffixeCivilite = "CIVILITE";
        private const int ValeurTexte = 0;
        private const int SaisieLibre = 0;
        /// <summary>
        /// The lines of these five sections feed the register, and each of these sections is also
        /// printed with only its received documents.
        /// </summary>
        private static readonly string[] SectionsDeCategorie = { "ADMIN_PATRIMOINE", "ADMIN_DOC_LEGAUX", "ADMIN_URBANISME", "ADMIN_DIAGNOSTICS", "ADMIN_CONTRATS" };

        /// <summary>
        /// Built once with the type, through Colonne, so each column gets one Guid for the life of
        /// the process; Document lists its texts in this same order.
        /// </summary>
        private static readonly ColonnePppt[] ColonnesDeDocument =
        {
            Colonne("ADMIN_DOCS_DEMANDES", "NOM", "Document"),
            Colonne("ADMIN_DOCS_DEMANDES", "ETAT", "État"),
            Colonne("ADMIN_DOCS_DEMANDES", "DATE", "Date"),
            Colonne("ADMIN_DOCS_DEMANDES", "OBS", "Observations")
        };

        /// <summary>Suffixes saisis que les colonnes imprimées des intervenants remplacent.</summary>
        private static readonly string[] SuffixesDIntervenant = { "NOM", "PRENOM", "RAISON_SOCIALE", "SIRET", "TELEPHONE", "EMAIL", "ADRESSE", "CERTIFICATION", "COMMENTAIRES", "OBS" };

        private static readonly ColonnePppt[] ColonnesDIntervenant =
        {
            Colonne("ADMIN_INTERVENANTS", "INTERVENANT", "Intervenant"),
            Colonne("ADMIN_INTERVENANTS", "SOCIETE", "Société"),
            Colonne("ADMIN_INTERVENANTS", "COORDONNEES", "Coordonnées"),
            Colonne("ADMIN_INTERVENANTS", "CERTIFICATION", "N° de certification"),
            Colonne("ADMIN_INTERVENANTS", "COMMENTAIRES", "Observations")
        };

        public static FormulairePppt Copropriete(FormulairePppt copro)
        {
            // Each section is given the whole input form, so the register reads the category
            // sections as entered, before Recus filters them.
            return new FormulairePppt(copro.Sections.Select(delegate (SectionPppt section) { return Section(copro, section); }).ToList());
        }

        private static SectionPppt Section(FormulairePppt copro, SectionPppt section)
        {
            // The checks run in this order, and a section matching none of the codes goes to the
            // civility merge.
            if (EstSection(section, SectionDocumentsDemandes))
            {
                return DocumentsDemandes(copro, section);
            }
            if (SectionsDeCategorie.Any(delegate (string code) { return EstSection(section, code); }))
            {
                // Columns come from the copy without ETAT, but the filter reads the state from the
                // original section's lines.
                return Recus(SansColonne(section, SuffixeEtat), section);
            }
            if (EstSection(section, SectionIntervenants))
            {
                return Intervenants(section);
            }
            return CiviliteDevantLeNom(section);
        }

        /// <summary>Le registre : chaque document demandé ou porté par une catégorie, avec son état.</summary>
        private static SectionPppt DocumentsDemandes(FormulairePppt copro, SectionPppt demandes)
        {
            // Requested lines come first, then every category section's lines in the order of
            // SectionsDeCategorie.
            IEnumerable<LignePppt> signales = demandes.Lignes.Concat(SectionsDeCategorie.SelectMany(delegate (string code) { return copro.Section(code).Lignes; }));
            return demandes.Restreinte(ColonnesDeDocument, signales.Select(delegate (LignePppt ligne) { return Document(ligne); }).ToList());
        }

        private static LignePppt Document(LignePppt ligne)
        {
            // For example, an ETAT of " non fourni" gives "Non reçu", while an empty ETAT gives
            // "Reçu".
            string etat = EstNonRecu(ligne) ? "Non reçu" : "Reçu";
            // The name falls back to DESIGNATION when NOM is empty, and observations fall back to
            // COMMENTAIRES when OBS is empty.
            return Ligne(ColonnesDeDocument, Premiere(ligne, "NOM", "DESIGNATION"), etat, ligne.Texte("DATE"), Premiere(ligne, "OBS", "COMMENTAIRES"));
        }

        /// <summary>Les documents effectivement reçus, en ne portant que les colonnes imprimées.</summary>
        private static SectionPppt Recus(SectionPppt imprimee, SectionPppt section)
        {
            return imprimee.Restreinte(imprimee.Colonnes, section.Lignes.Where(delegate (LignePppt ligne) { return !EstNonRecu(ligne); }).ToList());
        }

        private static bool EstNonRecu(LignePppt ligne)
        {
            // Leading spaces are trimmed and case is ignored, so "NON" and " non reçu" both count
            // as not received.
            return ligne.Texte(SuffixeEtat).Trim().StartsWith("non", StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>
        /// Les intervenants s'impriment sur les cinq colonnes du formulaire, suivies des
        /// autres colonnes saisies, et sont regroupés sous le titre de la section.
        /// </summary>
        private static SectionPppt Intervenants(SectionPppt section)
        {
            // Entered columns whose suffix is not one of the replaced ones (case ignored) are kept
            // and printed after the five form columns.
            List<ColonnePppt> saisies = section.Colonnes.Where(delegate (ColonnePppt colonne) { return !SuffixesDIntervenant.Contains(colonne.Suffixe, StringComparer.OrdinalIgnoreCase); }).ToList();
            // Texts follow the order of ColonnesDIntervenant: first name and name, then company
            // with its SIRET prefixed, then phone, email and address, then certification, then
            // COMMENTAIRES or else OBS.
            List<LignePppt> intervenants = section.Lignes
                .Select(delegate (LignePppt ligne) { return Avec(ligne, ColonnesDIntervenant, RapportPppt.Joindre(" ", ligne.Texte("PRENOM"), ligne.Texte("NOM")), RapportPppt.Lignes(ligne.Texte("RAISON_SOCIALE"), RapportPppt.Prefixer("SIRET ", ligne.Texte("SIRET"))), RapportPppt.Lignes(ligne.Texte("TELEPHONE"), ligne.Texte("EMAIL"), ligne.Texte("ADRESSE")), ligne.Texte("CERTIFICATION"), Premiere(ligne, "COMMENTAIRES", "OBS")); })
                .ToList();
            // The section's title becomes the group heading for these lines.
            return section.Restreinte(ColonnesDIntervenant.Concat(saisies).ToList(), intervenants).Regroupee(section.Titre);
        }

        /// <summary>
        /// Writes into the existing line, so values of the kept entered columns stay; textes must
        /// have at least as many entries as colonnes, and null becomes empty.
        /// </summary>
        private static LignePppt Avec(LignePppt ligne, ColonnePppt[] colonnes, params string[] textes)
        {
            for (int rang = 0; rang < colonnes.Length; rang++)
            {
                ligne = ligne.Avec(colonnes[rang], textes[rang] ?? string.Empty);
            }
            return ligne;
        }

        /// <summary>
        /// Builds a new line holding only these columns, keyed by each column's Suffixe, case
        /// ignored; both dictionaries get the same values and the list starts empty.
        /// </summary>
        private static LignePppt Ligne(ColonnePppt[] colonnes, params string[] textes)
        {
            var brutes = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            for (int rang = 0; rang < colonnes.Length; rang++)
            {
                brutes[colonnes[rang].Suffixe] = textes[rang] ?? string.Empty;
            }
            return new LignePppt(brutes, new Dictionary<string, string>(brutes, StringComparer.OrdinalIgnoreCase), new List<string>());
        }

        private static string Premiere(LignePppt ligne, params string[] suffixes)
        {
            // Returns the first non-empty text in the order the suffixes are given, or an empty
            // string when all are empty.
            return suffixes.Select(ligne.Texte).FirstOrDefault(delegate (string texte) { return texte.Length > 0; }) ?? string.Empty;
        }

        private static SectionPppt SansColonne(SectionPppt section, string suffixe)
        {
            // Drops every column whose Suffixe equals the given suffix by exact ordinal
            // comparison, and keeps the lines as given.
            return section.Restreinte(section.Colonnes.Where(delegate (ColonnePppt colonne) { return colonne.Suffixe != suffixe; }).ToList(), section.Lignes);
        }

        /// <summary>La civilité s'imprime devant le nom ; une colonne image n'est pas un nom écrit.</summary>
        private static SectionPppt CiviliteDevantLeNom(SectionPppt section)
        {
            // The first column whose suffix ends with CIVILITE is used, with case-sensitive
            // matching.
            int rangDeLaCivilite = section.Colonnes.ToList().FindIndex(delegate (ColonnePppt colonne) { return colonne.Suffixe.EndsWith(SuffixeCivilite, StringComparison.Ordinal); });
            // The section is returned unchanged when there is no civility column, when it is the
            // last column, or when the next column is an image.
            if (rangDeLaCivilite < 0 || rangDeLaCivilite + 1 >= section.Colonnes.Count || section.Colonnes[rangDeLaCivilite + 1].EstImage)
            {
                return section;
            }
            ColonnePppt civilite = section.Colonnes[rangDeLaCivilite];
            ColonnePppt nom = section.Colonnes[rangDeLaCivilite + 1];
            // The civility column is removed and its text is put in front of the next column's
            // value, so "M." followed by a name prints as "M. " and then the name in that one
            // column.
            return section
                .Restreinte(
                    section.Colonnes.Where(delegate (ColonnePppt colonne) { return colonne != civilite; }).ToList(),
                    section.Lignes
                        .Select(delegate (LignePppt ligne) { return ligne.Avec(nom, RapportPppt.Joindre(" ", ligne.Texte(civilite.Suffixe), ligne.Texte(nom.Suffixe))); })
                        .ToList());
        }

        private static bool EstSection(SectionPppt section, string code)
        {
            // Section codes are compared without regard to case.
            return string.Equals(section.Code, code, StringComparison.OrdinalIgnoreCase);
        }

        private static ColonnePppt Colonne(string section, string suffixe, string libelle)
        {
            // The second argument joins the section code and the suffix with a double underscore,
            // for example "ADMIN_DOCS_DEMANDES__NOM".
            return new ColonnePppt(Guid.NewGuid().ToString("D"), section + "__" + suffixe, libelle, ValeurTexte, SaisieLibre, string.Empty);
        }
    }
}
