/*
 * Builds the in-memory model of a multi-year works plan report from an ImpressionPppt: one block
 * for the copropriété and one block per building. Construire is the entry point. It pairs every
 * work item with its building, builds each building block under a two-digit code, then builds the
 * copropriété block, whose executive summary reads those pairs and a budget computed from filtered
 * items. Small static helpers turn form data into LigneRapport rows through Ligne, which names the
 * row prototype after its cell count. The public marker constants and the Repere/Zone helpers give
 * the names used to find anchors and zones in the output template.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace Torlavo.ExtensionsBasiques.Pppt.Impression
{
    public sealed partial class RapportPppt
    {
        /// <summary>
        /// Placeholder that DebutZone and FinZone replace with a building code inside the zone
        /// marker names.
        /// </summary>
        public const string GabaritImmeuble = "BXX";
        public const string AncreImmeuble = "li_ppt_immeuble_suivant";
        public const string DebutZoneGabarit = "li_ppt_zone_BXX_debut";
        public const string FinZoneGabarit = "li_ppt_zone_BXX_fin";
        /// <summary>
        /// Begin/end marker pairs bracket regions of the template; each pair is meant to be used
        /// together.
        /// </summary>
        public const string DebutPrototypes = "li_ppt_prototypes_debut";
        public const string FinPrototypes = "li_ppt_prototypes_fin";
        public const string DebutPaysage = "li_ppt_paysage_debut";
        public const string FinPaysage = "li_ppt_paysage_fin";
        /// <summary>
        /// Prototype names are assigned to blocks and sections through their Prototype property;
        /// PrototypeGrille is also used by Tableau.
        /// </summary>
        public const string PrototypeTitreSection = "PptGenTitreSection";
        public const string PrototypeTitreSousSection = "PptGenTitreSousSection";
        public const string PrototypeTexte = "PptGenTexte";
        public const string PrototypeGrille = "PptGenGrille";
        public const string PrototypeFiche = "PptGenFiche";
        public const string RepereRegistreCopropriete = "li_ppt_registre_copropriete";

        /// <summary>
        /// Allowed priority level codes; Code() maps any other value, including null, to the first
        /// entry, so an unknown level is treated as "P1".
        /// </summary>
        private static readonly string[] CodesNiveaux = { "P1", "P2", "P3", "P4", "P5" };
        /// <summary>
        /// Allowed classification codes; an unlisted value falls back to "A1" through Code().
        /// </summary>
        private static readonly string[] CodesClassements = { "A1", "A2", "C1", "C2", "D1", "D3" };
        private static readonly string[] OrdreEtats = { "0", "1", "2" };
        /// <summary>
        /// Comma decimal separator and space group separator with the "N2" format give amounts such
        /// as 1234567.5 → "1 234 567,50".
        /// </summary>
        private static readonly NumberFormatInfo FormatMontant = new NumberFormatInfo
        {
            NumberDecimalSeparator = ",",
            NumberGroupSeparator = " ",
            NumberDecimalDigits = 2,
        };

        /// <summary>
        /// Private, so instances only come from Construire.
        /// </summary>
        private RapportPppt(BlocRapport copropriete, IReadOnlyList<BlocRapport> immeubles)
        {
            Copropriete = copropriete;
            Immeubles = immeubles;
        }

        public BlocRapport Copropriete { get; }
        public IReadOnlyList<BlocRapport> Immeubles { get; }

        /// <summary>
        /// For each element of Copropriete.Blocs, the sequence is that element followed by all
        /// building blocks. With two such elements, the building rows are walked twice; with none,
        /// the list is empty. The result keeps the Intitule of every row that has at least one cell
        /// with an image.
        /// </summary>
        public IReadOnlyList<string> Images => Copropriete.Blocs
            .SelectMany(bloc => Immeubles.SelectMany(immeuble => immeuble.Blocs).Prepend(bloc))
            .SelectMany(bloc => bloc.Sections)
            .SelectMany(section => section.Lignes)
            .Where(ligne => ligne.Cellules.Any(cellule => cellule.Images.Length > 0))
            .Select(ligne => ligne.Intitule)
            .ToArray();

        /// <summary>
        /// Example: DebutZone("01") gives "li_ppt_zone_01_debut"; FinZone works the same way on the
        /// end marker.
        /// </summary>
        public static string DebutZone(string code) => DebutZoneGabarit.Replace(GabaritImmeuble, code);

        public static string FinZone(string code) => FinZoneGabarit.Replace(GabaritImmeuble, code);

        /// <summary>
        /// The building code is appended as is, so "03" gives "li_ppt_registre_immeuble_03"; the
        /// next three helpers follow the same pattern.
        /// </summary>
        public static string RepereRegistreImmeuble(string code) => "li_ppt_registre_immeuble_" + code;

        public static string RepereScenarios(string code) => "li_ppt_scenarios_" + code;

        public static string RepereSyntheses(string code) => "li_ppt_syntheses_" + code;

        public static string RepereEtatTechnique(string code) => "li_ppt_etat_technique_" + code;

        /// <summary>
        /// Full report: every work item and every scenario is kept.
        /// </summary>
        public static RapportPppt Construire(ImpressionPppt impression, DateTime aujourdhui) =>
            Construire(impression, aujourdhui, true);

        /// <summary>
        /// When complet is false, Postes keeps only items whose normalized classification is in the
        /// scenario priority set, and ScenariosPresentes keeps one scenario per initial group.
        /// Building codes come from the position in impression.Immeubles, starting at 1.
        /// </summary>
        public static RapportPppt Construire(ImpressionPppt impression, DateTime aujourdhui, bool complet)
        {
            // Flattens the work items of all buildings and keeps each item's building, so the
            // urgent list and the vigilance points can count distinct buildings.
            List<PosteImmeuble> postes = impression.Immeubles
                .SelectMany(immeuble => Postes(immeuble, complet)
                    .Select(poste => new PosteImmeuble(immeuble, poste)))
                .ToList();
            // The second building gets code "02"; numero is formatted the same way through Numero.
            List<BlocRapport> immeubles = impression.Immeubles
                .Select((immeuble, index) => BlocImmeuble(
                    immeuble,
                    (index + 1).ToString("00", CultureInfo.InvariantCulture),
                    Numero(index + 1),
                    complet))
                .ToList();
            return new RapportPppt(BlocCopropriete(impression, postes, aujourdhui, complet), immeubles);
        }

        /// <summary>
        /// Builds the copropriété block from its identification section and its executive summary
        /// section.
        /// </summary>
        private static BlocRapport BlocCopropriete(
            ImpressionPppt impression,
            List<PosteImmeuble> postes,
            DateTime aujourdhui,
            bool complet)
        {
            // First throws if impression.Coproprietes is empty, so at least one copropriété form
            // is a precondition.
            FormulairePppt copro = impression.Coproprietes.First();
            // Diagnostics whose validity date cannot be parsed are never counted as expired.
            List<LignePppt> diagnosticsPerimes = impression.Diagnostics
                .Where(ligne => EstPerime(ligne.Validite, aujourdhui)).ToList();
            List<PosteImmeuble> urgents = postes.Where(poste => EstUrgent(poste.Poste)).ToList();
            // The budget always comes from TotalRetenu, which uses the filtered item set whatever
            // the complet flag.
            decimal budget = impression.Immeubles.Sum(immeuble => TotalRetenu(immeuble));

            // Each identification row stores its single value under the empty key, matching the
            // single unnamed column. The generation date uses "dd/MM/yyyy" without a culture, so
            // the slash becomes the current culture's date separator. The registration row looks
            // up the erp_09_syndic_immatricule_rnc line and falls back to an empty string when the
            // section has no such line.
            return new BlocRapport(
                new SectionPppt(
                    "identification",
                    "Identification de la copropriété",
                    new[] { new ColonnePppt() },
                    new[]
                    {
                        new LignePppt(
                            "copropriete_synthese_syndic",
                            "Syndic",
                            new Dictionary<string, string> { [""] = copro.Synthese.OrganismeBeneficiaire }),
                        new LignePppt(
                            "copropriete_synthese_date",
                            "Date de déclaration",
                            new Dictionary<string, string> { [""] = copro.Synthese.Date }),
                        new LignePppt(
                            "copropriete_synthese_budget",
                            "Budget synthétisé",
                            new Dictionary<string, string> { [""] = Montant(budget) }),
                        new LignePppt(
                            "copropriete_ppt_generation",
                            "Plan Pluriannuel de Travaux généré le",
                            new Dictionary<string, string> { [""] = aujourdhui.ToString("dd/MM/yyyy") }),
                        new LignePppt(
                            "copropriete_adresse_longue",
                            "Adresse",
                            new Dictionary<string, string> { [""] = Coordonnees(copro.Section("adresse_de_la_copropriete")) }),
                        new LignePppt(
                            "copropriete_syndic_immatricule",
                            "Immatricule au registre Registre national des copropriétés",
                            new Dictionary<string, string>
                            {
                                [""] = copro.Section("erp_09_responsable_de_l_etablissement")
                                    .Lignes.Any(ligne => ligne.Code == "erp_09_syndic_immatricule_rnc")
                                    ? copro.Section("erp_09_responsable_de_l_etablissement").Lignes
                                        .First(ligne => ligne.Code == "erp_09_syndic_immatricule_rnc").Valeurs[""]
                                    : "" }),
                    }),
                new SectionPppt(
                    "synthese_executive",
                    "Synthèse du PPT",
                    new[] { new ColonnePppt() },
                    SyntheseExecutive(impression, urgents, diagnosticsPerimes, budget, complet)))
                { Code = "copropriete", Titre = copro.Synthese.Raison, Prototype = PrototypeTitreSection, Repere = RepereRegistreCopropriete };
        }

        /// <summary>
        /// Builds one building block with four sections: identification, general summary, technical
        /// review and recommended scenarios. The identification section takes the building code as
        /// its own Code, and the last two sections take codes from RepereEtatTechnique and
        /// RepereScenarios.
        /// </summary>
        private static BlocRapport BlocImmeuble(ImmeublePppt immeuble, string code, string numero, bool complet)
        {
            // StructureOuDefaut and SectionOuVide let the lookups below run on a building without
            // a structure form; a missing "catego" line gives an empty category.
            FormulairePppt structure = immeuble.StructureOuDefaut;
            // Synthesized technical-state form built from the building's work lines; see
            // EtatTechnique(ImmeublePppt).
            FormulairePppt etat = EtatTechnique(immeuble);
            string nomImmeuble = immeuble.NomImmeuble;

            // Rows built with dispositifs: null carry no value. The infraction scanner row holds
            // the scenario detail images, or a single text block saying "Aucune infraction" when
            // no scenario has any.
            return new BlocRapport(
                new SectionPppt("identification", "Identification de l'immeuble", new[] { new ColonnePppt() }, new[]
                {
                    new LignePppt("immeuble_usage", "Catégorie de bâtiment",
                        new Dictionary<string, string>
                        {
                            [""] = structure.SectionOuVide("section_de_la_structure").Lignes.Any(ligne => ligne.Code == "catego")
                                ? CatalogueGenerationPppt.Intitule(structure.SectionOuVide("section_de_la_structure").Lignes.First(ligne => ligne.Code == "catego"))
                                : "" }),
                    new LignePppt("immeuble_erp_etablissement", "ERP établissement PPT",
                        new Dictionary<string, string> { [""] = Oui(structure.Valeur("section_de_gestion", "copro")) }),
                    new LignePppt("immeuble_erp_type", "Type d'ERP", dispositifs: null),
                    new LignePppt("immeuble_erp_categorie", "Catégorie d'ERP",
                        new Dictionary<string, string> { [""] = Intitule(structure.Code("section_de_gestion", "normes", "")) }),
                    new LignePppt("immeuble_adresse_longue", "Adresse",
                        new Dictionary<string, string> { [""] = Coordonnees(structure.SectionOuVide("erp_01_adresse_de_l_etablissement")) }),
                    new LignePppt("immeuble_lots_annexes", "Lots et nomenclature", dispositifs: null),
                    new LignePppt("immeuble_syndic_adresse", "Adresse du syndic", dispositifs: null),
                }) { Code = code, Titre = "Identification de l'immeuble", Prototype = PrototypeTitreSection },
                new SectionPppt("synthese_generale", "Synthèse", new[] { new ColonnePppt() }, new[]
                {
                    new LignePppt("scanner_natinf", "Scanner Nature Infraction",
                        dispositifs: SinonTexte(DetailDesScenarios(immeuble).ToList(), "Aucune infraction")),
                }) { Code = "synthese_generale", Titre = "Synthèse", Prototype = PrototypeTitreSection },
                new SectionPppt("bilan_technique", "Bilan technique", new[] { new ColonnePppt() }, new[]
                {
                    new LignePppt("etat_technique_vue_ensemble", "Photo 1", dispositifs: null),
                }) { Code = RepereEtatTechnique(code), Titre = "Bilan technique", Prototype = PrototypeTitreSection },
                new SectionPppt("scenarios_travaux", "Scénarios de travaux préconisés", new[] { new ColonnePppt() },
                    Scenarios(immeuble))
                { Code = RepereScenarios(code), Titre = "Scénarios de travaux préconisés", Prototype = PrototypeTitreSection })
            { Code = code, Titre = nomImmeuble, Prototype = PrototypeTitreSection, Repere = RepereRegistreImmeuble(code) };
        }

        /// <summary>
        /// Wraps every work line of the building into one "etat_technique" section, with the line's
        /// Avis under the empty key and its Cote. The form date is the latest line date, or
        /// DateTime.Today when the building has no work lines, because DefaultIfEmpty keeps Max
        /// from throwing on an empty sequence.
        /// </summary>
        private static FormulairePppt EtatTechnique(ImmeublePppt immeuble)
        {
            List<LigneTravaux> priorites = immeuble.Postes.SelectMany(poste => poste.Travaux).ToList();
            DateTime reference = priorites.Select(ligne => ligne.Date).DefaultIfEmpty(DateTime.Today).Max();
            return new FormulairePppt(
                ArchetypesSdac.EtatTechniqueIdentite,
                new PerimetrePppt(1, PeriodePppt.DaterValeur),
                "etat_technique",
                reference,
                new[] { new SectionPppt("etat_technique", "État technique visite globale", Array.Empty<ColonnePppt>(),
                    priorites.Select(ligne => new LignePppt(
                        ligne.Code,
                        ligne.Intitule,
                        new Dictionary<string, string> { [""] = ligne.Avis },
                        cote: ligne.Cote))) },
                immeuble.IdentifiantImmeuble);
        }

        /// <summary>
        /// Keeps only the first row for each Code, in order of first appearance: codes a, b, a give
        /// rows a (the first one) and b. Title, columns and marker are copied from the given
        /// section.
        /// </summary>
        private static SectionPppt SansDoublon(SectionPppt section, IEnumerable<LignePppt> lignes) =>
            new SectionPppt(
                section.Code,
                section.Titre,
                section.Colonnes,
                lignes.GroupBy(ligne => ligne.Code).Select(doublons => doublons.First()),
                section.Repere);

        /// <summary>
        /// Lazy sequence: scenarios with a null ImageSynthese are skipped, and each synthesis image
        /// is wrapped in its own BlocGenere.
        /// </summary>
        private static IEnumerable<BlocGenere> SynthesesDesScenarios(ImmeublePppt immeuble)
        {
            foreach (ScenarioPppt scenario in immeuble.Scenarios)
            {
                if (scenario.ImageSynthese == null)
                    continue;

                foreach (ImageDeSynthese image in scenario.ImageSynthese)
                    yield return new BlocGenere(image);
            }
        }

        /// <summary>
        /// Same walk as SynthesesDesScenarios, but the detail blocks are yielded unchanged.
        /// </summary>
        private static IEnumerable<BlocGenere> DetailDesScenarios(ImmeublePppt immeuble)
        {
            foreach (ScenarioPppt scenario in immeuble.Scenarios)
            {
                if (scenario.ImageDetail == null)
                    continue;

                foreach (BlocGenere bloc in scenario.ImageDetail)
                    yield return bloc;
            }
        }

        /// <summary>
        /// Never returns an empty list: with no blocks, the fallback message is wrapped in a text
        /// block built from Fiche with an empty first argument.
        /// </summary>
        private static IReadOnlyList<BlocGenere> SinonTexte(IReadOnlyList<BlocGenere> blocs, string siAucun) =>
            blocs.Count == 0 ? Texte(Fiche(string.Empty, siAucun)) : blocs;

        /// <summary>
        /// Lazy sequence of summary rows. When complet is false, only the last two rows are
        /// produced. Both the duration row and the budget row receive the same formatted budget.
        /// The lot count is parsed back from NombreLots: its "N/D" fails int.TryParse, which passes
        /// null and makes CoutParLot return "N/D".
        /// </summary>
        private static IEnumerable<LigneRapport> SyntheseExecutive(
            ImpressionPppt impression,
            List<PosteImmeuble> urgents,
            List<LignePppt> diagnosticsPerimes,
            decimal budget,
            bool complet)
        {
            if (complet)
            {
                yield return Fiche("copropriete_synthese_duree_immeubles", Montant(budget));
                yield return Fiche("copropriete_synthese_budget", Montant(budget));
                yield return Fiche("copropriete_synthese_nombre_lot", NombreLots(impression.Immeubles).ToString(CultureInfo.InvariantCulture));
                yield return Fiche("copropriete_synthese_nombre_lots_en_travaux", CoutParLot(budget,
                    int.TryParse(NombreLots(impression.Immeubles), NumberStyles.Integer, CultureInfo.InvariantCulture, out int nombreLots) ? nombreLots : (int?)null));
                // The same vigilance text is produced again for the horizon row further down.
                yield return Fiche("copropriete_synthese_nombre_grille_1", PointsDeVigilance(impression.Coproprietes.First(), urgents, diagnosticsPerimes));
                yield return Fiche("copropriete_synthese_nombre_grille_2", ListeTravaux(urgents, "Aucune intervention immédiate identifiée."));
            }
            yield return Fiche("copropriete_synthese_nombre_grille_3", ScenariosRecommandes(impression, impression.Coproprietes.First(), complet));
            yield return Fiche("plan_action_scenarios_budgetaires_horizon", PointsDeVigilance(impression.Coproprietes.First(), urgents, diagnosticsPerimes));
        }

        /// <summary>
        /// For each synthesis family (section code → label), emits one five-cell row per line of
        /// that section: family label, title, values joined by spaces, annotation, and the
        /// representative or complete level label.
        /// </summary>
        private static IEnumerable<LigneRapport> SyndicEtSyndicat(FormulairePppt copro)
        {
            foreach (KeyValuePair<string, string> famille in ArchetypesSdac.FamillesSynthese)
            {
                IEnumerable<LigneRapport> lignes = copro.Section(famille.Key).Lignes.Select(ligne => Ligne(
                        "Section " + famille.Value,
                        ligne.Intitule,
                        string.Join(" ", ligne.Valeurs.Values),
                        ligne.Annotation,
                        ligne.NiveauMinimum == NiveauSdac.Representatif ? "Synthèse représentative" : "Synthèse complète"));
                foreach (LigneRapport ligne in lignes)
                    yield return ligne;
            }
        }

        /// <summary>
        /// Joins the first value of each row, skipping blank ones: rows with "A", "" and "B" give
        /// "A B".
        /// </summary>
        private static string Coordonnees(SectionPppt section) =>
            string.Join(
                " ",
                section.Lignes.Select(ligne => ligne.Valeurs.Values.FirstOrDefault())
                    .Where(valeur => !string.IsNullOrWhiteSpace(valeur)));

        /// <summary>
        /// Keeps lines of the synthesis sections whose code is exactly erp_09_syndic_nom or
        /// contains one of the listed fragments. Each becomes a four-cell row: section code,
        /// document name from NommerDocument, joined values and a fixed label.
        /// </summary>
        private static IEnumerable<LigneRapport> DocumentsMobilises(FormulairePppt copro)
        {
            List<(string Famille, LignePppt Ligne)> documents = copro.Sections
                .Where(section => ArchetypesSdac.CodesSectionsSynthese.Contains(section.Code))
                .SelectMany(section => section.Lignes.Select(ligne => (Famille: section.Code, Ligne: ligne)))
                .Where(element => element.Ligne.Code == "erp_09_syndic_nom" ||
                                  element.Ligne.Code.Contains("documents") ||
                                  element.Ligne.Code.Contains("dates") ||
                                  element.Ligne.Code.Contains("dernieres_mises_a_jour") ||
                                  element.Ligne.Code.Contains("organismes") ||
                                  element.Ligne.Code.Contains("personnes_mandatees") ||
                                  element.Ligne.Code.Contains("derniers_diagnostics"))
                .ToList();
            return documents.Select(element => Ligne(
                element.Famille,
                NommerDocument(element.Ligne),
                string.Join(" ", element.Ligne.Valeurs.Values),
                "Document complémentaire"));
        }

        /// <summary>
        /// Always three rows, one per expected label, with index "0" to "2" as the second cell. The
        /// caption comes from the synthesis image at the same index; with one image, rows 1 and 2
        /// read "Photo non fournie".
        /// </summary>
        private static IEnumerable<LigneRapport> PhotosDeContexte(FormulairePppt copro)
        {
            string[] attendues =
            {
                "PPT - Parties communes",
                "PPT - Tangibilité des supports",
                "PPT - Synthèse des travaux réalisés",
            };
            List<ImageDeSynthese> images = copro.ImagesDeSynthese();
            return attendues.Select((libelle, index) => Ligne(
                "Photos de contexte – réunion PPT",
                index.ToString(CultureInfo.InvariantCulture),
                libelle,
                "Photo complémentaire",
                index < images.Count ? images[index].Legende : "Photo non fournie"));
        }

        /// <summary>
        /// Three-cell row: building name with the label of its global state, description, and the
        /// codes of the security form's buildings joined by commas.
        /// </summary>
        private static LigneRapport VueDEnsemble(ImmeublePppt immeuble, bool complet)
        {
            List<PosteTravaux> postes = Postes(immeuble, complet).ToList();
            string legende = ArchetypesSdac.LibelleEtatGlobal(EtatGlobal(postes));
            return Ligne($"{immeuble.NomImmeuble} – {legende}", immeuble.DescriptionImmeuble, string.Join(", ", immeuble.SecuriteOuDefaut.Immeubles.Select(valeur => valeur.Code)));
        }

        /// <summary>
        /// One row per detailed priority level, then a single budget row for level P2. The items
        /// list is only read by that budget row.
        /// </summary>
        private static IEnumerable<LigneRapport> PlanDAction(ImpressionPppt impression, bool complet)
        {
            List<PosteImmeuble> postes = impression.Immeubles.SelectMany(immeuble => Postes(immeuble, complet)
                    .Select(poste => new PosteImmeuble(immeuble, poste))).ToList();
            foreach (string niveau in ArchetypesSdac.CodesNiveauxPrioriteDetailles)
            {
                // Priorite() is called again for each level before its code is read for that
                // level.
                FormulairePppt priorite = ArchetypesSdac.Priorite();
                string intitule = priorite.Code(ArchetypesSdac.JeuPriorite, niveau);
                yield return AvecNiveauEnPastille(
                    Ligne("Calendrier pluriannuel de priorités", intitule, Intitule(intitule), ""),
                    niveau);
            }
            yield return BudgetParHorizon("P2", postes);
        }

        /// <summary>
        /// Rebuilds the row with every field copied except the argument after Position, which is
        /// cleared, and adds the priority level as the last argument.
        /// </summary>
        private static LigneRapport AvecNiveauEnPastille(LigneRapport ligne, string niveau) =>
            new LigneRapport(
                ligne.Famille,
                ligne.Etat,
                ligne.Rubrique,
                ligne.Controle,
                ligne.Annotation,
                ligne.Niveau,
                ligne.Structure,
                ligne.Espace,
                ligne.Element,
                ligne.Position,
                string.Empty,
                ligne.EtatNumerique,
                ligne.SousLignes,
                niveau);

        /// <summary>
        /// Sums the amounts of all work lines of the items at the given level. Because Niveau
        /// normalizes unknown levels to "P1", such items only count toward the P1 budget.
        /// </summary>
        private static LigneRapport BudgetParHorizon(string niveau, List<PosteImmeuble> postes)
        {
            List<PosteImmeuble> retenus = postes
                .Where(poste => Niveau(poste.Poste) == niveau)
                .ToList();
            return Ligne($"Budget HT prévisionnel 2027-2041 – {Intitule(niveau)}",
                Montant(retenus.Sum(poste => poste.Poste.Travaux.Sum(travaux => travaux.Montant))),
                "Budget prévisionnel hors taxes");
        }

        /// <summary>
        /// Missing sections yield no rows because SectionOuVide is used. Each line becomes a
        /// six-cell row whose last cell is the literal text "clone_0", so its prototype is
        /// "clone_6".
        /// </summary>
        private static IEnumerable<LigneRapport> SecuriteIncendie(FormulairePppt formulaire)
        {
            foreach (string code in ArchetypesSdac.CodesSectionsSecuriteIncendie)
            {
                SectionPppt section = formulaire.SectionOuVide(code);
                foreach (LignePppt ligne in section.Lignes)
                    yield return Ligne("Sécurité incendie", ligne.Intitule, string.Join(" ", ligne.Valeurs.Values), code, string.Empty, "clone_0");
            }
        }

        /// <summary>
        /// Three-cell row: the first non-blank work line title (or "" if none) and the normalized
        /// level.
        /// </summary>
        private static LigneRapport EtatTechnique(PosteTravaux poste) =>
            Ligne("État technique des composants", poste.Travaux.Select(Intitule)
                .FirstOrDefault(valeur => !string.IsNullOrWhiteSpace(valeur)) ?? "", Niveau(poste));

        /// <summary>
        /// Joins the descriptions of the items at this level with spaces and skips blank ones; the
        /// horizon cell is the level's label.
        /// </summary>
        private static LigneRapport MatriceDePriorite(string niveau, List<PosteTravaux> postes)
        {
            List<PosteTravaux> retenus = postes.Where(poste => Niveau(poste) == niveau).ToList();
            return Ligne("Matrice de priorité des interventions",
                string.Join(" ", retenus.Select(DescriptionTravaux).Where(valeur => !string.IsNullOrWhiteSpace(valeur))),
                Horizon(niveau), niveau);
        }

        /// <summary>
        /// Same selection as MatriceDePriorite, but by normalized classification, with a label
        /// taken from IntituleClassement.
        /// </summary>
        private static LigneRapport ClassementDesTravaux(string classement, List<PosteTravaux> postes)
        {
            List<PosteTravaux> retenus = postes.Where(poste => Classement(poste) == classement).ToList();
            return Ligne("Classement des travaux selon la nature et l'urgence", IntituleClassement(classement),
                string.Join(" ", retenus.Select(DescriptionTravaux).Where(valeur => !string.IsNullOrWhiteSpace(valeur))),
                classement, string.Empty, "clone_0");
        }

        /// <summary>
        /// For each scenario, first emits one row per column of each section whose code is in the
        /// scenario priority set. It then emits year rows, pairing AnneesPriorite with cotes "1" to
        /// "4"; Zip stops at the shorter list, so at most four year rows are produced. Each year
        /// row's first cell is the first column code of the scenario's
        /// "plan_action_decidants_travaux" section.
        /// </summary>
        private static IEnumerable<LigneRapport> Scenarios(ImmeublePppt immeuble)
        {
            foreach (ScenarioPppt scenario in immeuble.Scenarios)
            {
                foreach (SectionPppt section in scenario.Sections
                    .Where(section => ArchetypesSdac.CodesJeuxPrioriteScenario.Contains(section.Code)))
                {
                    foreach (ColonnePppt colonne in section.Colonnes)
                        yield return Ligne(section.Titre, colonne.Code, "Intervention attendue", "Indicateur", "CGU_02", "0_" + colonne.Code);
                }
                foreach (var annee in ArchetypesSdac.AnneesPriorite.Zip(new[] { "1", "2", "3", "4" }, (annee, cote) => new { annee, cote }))
                {
                    yield return Ligne(
                        scenario.Section("plan_action_decidants_travaux").Colonnes[0].Code,
                        annee.annee,
                        "Interventions engagées",
                        "Indicateur",
                        "CGU_04",
                        annee.cote + "_" + annee.annee);
                }
            }
        }

        /// <summary>
        /// A general exposure section is kept if it is "visite_du_site_elements_particuliers" or if
        /// any of its lines has a non-blank Avis. Each value of each line then becomes its own
        /// photo row.
        /// </summary>
        private static IEnumerable<LigneRapport> PhotosDeLImmeuble(FormulairePppt formulaire)
        {
            foreach (SectionPppt section in
                from code in ArchetypesSdac.CodesSectionsExpositionGenerale
                let exposee = formulaire.SectionOuVide(code)
                where code == "visite_du_site_elements_particuliers" || exposee.Lignes.Any(ligne => !string.IsNullOrWhiteSpace(ligne.Avis))
                select exposee)
            {
                foreach (LignePppt ligne in section.Lignes)
                {
                    foreach (string valeur in ligne.Valeurs.Values)
                        yield return Ligne(section.Titre, ligne.Annotation, "Photo", ligne.Intitule, valeur, "CGU_06");
                }
            }
        }

        /// <summary>
        /// Starts with one description per urgent item. It adds a reminder if any diagnostic is
        /// expired, and a resource warning when urgent items span more than two distinct buildings.
        /// If the list is still empty, the same reminder is added, so the result always has at
        /// least one entry.
        /// </summary>
        private static string PointsDeVigilance(
            FormulairePppt copro,
            List<PosteImmeuble> urgents,
            List<LignePppt> diagnosticsPerimes)
        {
            List<string> reserves = urgents.Select(poste => DescriptionTravaux(poste.Poste)).ToList();
            if (diagnosticsPerimes.Count > 0)
                reserves.Add("Vérifier les dates d’échéance phase 2");
            if (urgents.Select(poste => poste.Immeuble).Distinct().Count() > 2)
                reserves.Add("Insuffisance ressources communes");
            if (!reserves.Any())
                reserves.Add("Vérifier les dates d’échéance phase 2");
            return Lignes(reserves);
        }

        private static string ListeTravaux(IEnumerable<PosteImmeuble> postes, string siAucun) =>
            Lignes(postes.Select(poste => DescriptionTravaux(poste.Poste)), siAucun);

        /// <summary>
        /// One line per presented scenario, formatted as "building name – group name".
        /// </summary>
        private static string ScenariosRecommandes(ImpressionPppt impression, FormulairePppt copro, bool complet) =>
            Lignes(impression.Immeubles.SelectMany(immeuble => ScenariosPresentes(immeuble, complet)
                .Select(scenario => $"{immeuble.NomImmeuble} – {scenario.NomGroupe}")));

        /// <summary>
        /// In reduced mode, First throws if a building has no scenario for one of the initial group
        /// codes; scenarios come out in the order of those codes.
        /// </summary>
        private static IEnumerable<ScenarioPppt> ScenariosPresentes(ImmeublePppt immeuble, bool complet) =>
            complet ? immeuble.Scenarios :
                ArchetypesSdac.CodesGroupesInitiaux.Select(groupe => immeuble.Scenarios.First(scenario => scenario.CodeGroupe == groupe));

        /// <summary>
        /// Splits each normalized classification on spaces and looks only at codes in the scenario
        /// priority set that are at least five characters long. The highest digit found in the
        /// third character wins: any '3' gives "3", otherwise '2' gives "2", then '1', else "0".
        /// </summary>
        private static string EtatGlobal(IReadOnlyList<PosteTravaux> postes)
        {
            List<string> jeux = ArchetypesSdac.CodesJeuxPrioriteScenario;
            List<string> codes = postes.SelectMany(poste => Classement(poste).Split(' ')).ToList();
            if (codes.Any(code => jeux.Contains(code) && code.Length >= 5 && code[2] == '3'))
                return "3";
            if (codes.Any(code => jeux.Contains(code) && code.Length >= 5 && code[2] == '2'))
                return "2";
            if (codes.Any(code => jeux.Contains(code) && code.Length >= 5 && code[2] == '1'))
                return "1";
            return "0";
        }

        /// <summary>
        /// Same filter as EtatGlobal, but reads the fifth character with the order inverted: a '3'
        /// gives "0", a '2' gives "1", a '1' gives "2", and none gives "3".
        /// </summary>
        private static string PrioriteDominante(IReadOnlyList<PosteTravaux> postes)
        {
            List<string> jeux = ArchetypesSdac.CodesJeuxPrioriteScenario;
            List<string> codes = postes.SelectMany(poste => Classement(poste).Split(' ')).ToList();
            if (codes.Any(code => jeux.Contains(code) && code.Length >= 5 && code[4] == '3'))
                return "0";
            if (codes.Any(code => jeux.Contains(code) && code.Length >= 5 && code[4] == '2'))
                return "1";
            if (codes.Any(code => jeux.Contains(code) && code.Length >= 5 && code[4] == '1'))
                return "2";
            return "3";
        }

        /// <summary>
        /// Titles of all work lines, blanks dropped, joined with single spaces.
        /// </summary>
        private static string DescriptionTravaux(PosteTravaux poste) =>
            Joindre(" ", poste.Travaux.Select(Intitule).ToArray()).Trim();

        /// <summary>
        /// Only the first work line's title is used; an item without lines gives an empty string.
        /// </summary>
        private static string Intitule(PosteTravaux poste)
        {
            if (poste.Travaux.Count > 0)
                return Intitule(poste.Travaux[0]);
            return string.Empty;
        }

        /// <summary>
        /// In reduced mode, keeps items whose normalized classification is one of the scenario
        /// priority codes, and returns a new array.
        /// </summary>
        private static IReadOnlyList<PosteTravaux> Postes(ImmeublePppt immeuble, bool complet) =>
            complet ? immeuble.Postes :
                immeuble.Postes.Where(poste => ArchetypesSdac.CodesJeuxPrioriteScenario
                    .Contains(Classement(poste))).ToArray();

        private static decimal Budget(ImmeublePppt immeuble, bool complet) =>
            Postes(immeuble, complet).Sum(poste => poste.Travaux.Sum(travaux => travaux.Montant));

        /// <summary>
        /// Always the reduced item set, so the copropriété budget does not depend on the complet
        /// flag.
        /// </summary>
        private static decimal TotalRetenu(ImmeublePppt immeuble) =>
            Budget(immeuble, false);

        /// <summary>
        /// Collects the erp_09_nombre_de_lots values of every building's copropriété form and
        /// parses them with invariant culture. Values that fail to parse count as 0 and are dropped
        /// with the other non-positive ones. Returns the largest value, rounded up: "7.5" and "abc"
        /// give "8". Returns "N/D" when nothing remains.
        /// </summary>
        private static string NombreLots(IReadOnlyList<ImmeublePppt> immeubles)
        {
            List<decimal> lots = immeubles
                .SelectMany(immeuble => immeuble.Copropriete.Valeurs("erp_09_", "erp_09_nombre_de_lots"))
                .Select(valeur => decimal.TryParse(valeur, NumberStyles.Number, CultureInfo.InvariantCulture, out decimal nombre) ? nombre : 0M)
                .Where(nombre => nombre > 0)
                .ToList();
            return lots.Count == 0 ? "N/D" : Convert.ToInt32(Math.Ceiling(lots.Max())).ToString(CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Example: a cost of 12000 over 40 lots gives "300,00". A null or zero lot count returns
        /// "N/D" before the division, so there is never a division by zero.
        /// </summary>
        private static string CoutParLot(decimal cout, int? nombreLots)
        {
            if (nombreLots == null || nombreLots == 0)
                return "N/D";
            return Montant(cout / nombreLots.Value);
        }

        /// <summary>
        /// An item is urgent when its split classification contains a scenario priority code, the
        /// whole classification is at least five characters long and its third character is '1' to
        /// '3'.
        /// </summary>
        private static bool EstUrgent(PosteTravaux poste) => ArchetypesSdac.CodesJeuxPrioriteScenario
            .Any(codeJeu => Classement(poste).Split(' ').Contains(codeJeu) && Classement(poste).Length >= 5 && Classement(poste)[2] >= '1' && Classement(poste)[2] <= '3');

        /// <summary>
        /// Only an exact yyyy-MM-dd value can be expired, and only if it is strictly before the
        /// same day one year earlier. A date thirteen months back is expired; exactly one year back
        /// is not.
        /// </summary>
        private static bool EstPerime(string validite, DateTime aujourdhui) =>
            DateTime.TryParseExact(validite, "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, out DateTime date) &&
            date < aujourdhui.AddYears(-1);

        private static bool EstOui(string valeur) => ArchetypesSdac.EstOui(valeur);

        private static string Niveau(PosteTravaux poste) => Code(poste.Niveau, CodesNiveaux);

        private static string Classement(PosteTravaux poste) => Code(poste.Classement, CodesClassements);

        /// <summary>
        /// Normalizes against a fixed list: "P9" or null gives "P1" with CodesNiveaux.
        /// </summary>
        private static string Code(string valeur, string[] codes) =>
            codes.Contains(valeur) ? valeur : codes[0];

        private static string Horizon(string niveau) => Intitule(niveau);

        private static string Periode(string niveau) => CatalogueGenerationPppt.IntituleEcheance(niveau);

        /// <summary>
        /// Only "P1" is marked to be started; every other level, including unknown ones, is marked
        /// for study.
        /// </summary>
        private static string Statut(string niveau) =>
            niveau == "P1" ? "À engager" : "À étudier";

        /// <summary>
        /// Pairs of codes map to three labels; any other code gets the out-of-scope label.
        /// </summary>
        private static string IntituleClassement(string classement) =>
            classement == "A4" || classement == "A5" ? "Urgence élevée" :
            classement == "C4" || classement == "C5" ? "Conformité importante" :
            classement == "D5" || classement == "D6" ? "Mise aux normes du dispositif" : "Hors périmètre urgence";

        internal static string Montant(decimal montant) =>
            montant.ToString("N2", FormatMontant);

        /// <summary>
        /// Pads to at least two digits: 3 gives "03", 123 gives "123".
        /// </summary>
        private static string Numero(int numero) =>
            numero.ToString("00", CultureInfo.InvariantCulture);

        /// <summary>
        /// Uses the default message when the sequence is empty.
        /// </summary>
        internal static string Lignes(IEnumerable<string> lignes) =>
            Lignes(lignes, "Aucune information transmise");

        /// <summary>
        /// Drops null, empty and blank values before joining: (", ", "a", " ", null, "b") gives "a,
        /// b".
        /// </summary>
        internal static string Joindre(string separateur, params string[] valeurs) =>
            string.Join(separateur, valeurs.Where(valeur => !string.IsNullOrWhiteSpace(valeur)));

        internal static string Prefixer(string prefixe, string valeur) =>
            $"{prefixe} - {valeur}";

        private static CelluleRapport Cellule(string texte) => new CelluleRapport(texte);

        /// <summary>
        /// The prototype name carries the cell count: three texts give "clone_3", with one cell per
        /// text in order.
        /// </summary>
        private static LigneRapport Ligne(params string[] textes) =>
            new LigneRapport($"clone_{textes.Length}", textes.Select(Cellule));

        private static TableauRapport Tableau(string code, IEnumerable<LigneRapport> lignes) =>
            new TableauRapport(code, PrototypeGrille, lignes);

        /// <summary>
        /// Links a work item to its building so lists built across buildings can still tell items
        /// apart by building.
        /// </summary>
        private sealed class PosteImmeuble
        {
            public PosteImmeuble(ImmeublePppt immeuble, PosteTravaux poste)
            {
                Immeuble = immeuble;
                Poste = poste;
            }
            public ImmeublePppt Immeuble { get; }
            public PosteTravaux Poste { get; }
        }
    }
}
