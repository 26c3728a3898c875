/*
 * Builds the data of a printed co-ownership report: one block for the copropriété and one block
 * per building, each holding text values keyed by placeholder name, coded tables and, for the
 * detailed report, lists of generated blocks keyed by marker name. Construire first flattens the
 * postes of every building, each paired with its building, then builds the building blocks under
 * codes B01, B02… with section numbers 6.1, 6.2…, and finally the copropriété block from the
 * flattened postes. The complet flag runs through every helper: the short report looks only at
 * each building's retained scenario, while the detailed report looks at all scenarios. Shared
 * helpers turn free-text niveau and classement values into the codes N1–N5 and T0–T5, format
 * amounts with a comma decimal separator, and join non-blank values, and Tableau gives every empty
 * table a single placeholder row.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace Torlavo.ExtensionsBasiques.Pppt.Impression
{
    /// <summary>
    /// Le rapport de la copropriété et de ses immeubles : les données de chaque bloc, ses tableaux et, pour le
    /// Rapport détaillé, les blocs insérés à leurs repères.
    /// </summary>
    /// <remarks>
    /// Un tableau sans ligne reçoit une ligne unique « Aucune donnée renseignée. ».
    /// </remarks>
    public sealed class RapportPppt
    {
        /// <summary>
        /// Le code du gabarit d'immeuble, que chaque immeuble remplace par le sien dans les repères de zone.
        /// </summary>
        public const string GabaritImmeuble = "BXX";

        public const string AncreImmeuble = "li_ppt_immeuble_suivant";

        /// <summary>
        /// These zone markers embed the template code BXX, so DebutZone and FinZone can swap in a
        /// real building code. The prototype and paysage markers carry no code and are the same for
        /// every building.
        /// </summary>
        public const string DebutZoneGabarit = "li_ppt_zone_BXX_debut";
        public const string FinZoneGabarit = "li_ppt_zone_BXX_fin";
        public const string DebutPrototypes = "li_ppt_prototypes_debut";
        public const string FinPrototypes = "li_ppt_prototypes_fin";
        public const string DebutPaysage = "li_ppt_paysage_debut";
        public const string FinPaysage = "li_ppt_paysage_fin";
        public const string PrototypeTitreSection = "PptGenTitreSection";
        public const string PrototypeTitreSousSection = "PptGenTitreSousSection";
        public const string PrototypeTexte = "PptGenTexte";
        public const string PrototypeGrille = "PptGenGrille";
        public const string PrototypeFiche = "PptGenFiche";

        public const string RepereRegistreCopropriete = "li_ppt_registre_copropriete";

        /// <summary>
        /// string.Replace swaps every occurrence of BXX, so DebutZone("B02") gives
        /// "li_ppt_zone_B02_debut". The same substitution in FinZone gives the matching end marker.
        /// </summary>
        public static string DebutZone(string code) { return DebutZoneGabarit.Replace(GabaritImmeuble, code); }

        public static string FinZone(string code) { return FinZoneGabarit.Replace(GabaritImmeuble, code); }

        /// <summary>
        /// Per-building markers are built by concatenation, so RepereScenarios("B01") gives
        /// "li_ppt_B01_detail_scenarios". BlocImmeuble uses these four functions as the keys of its
        /// insertions, so a marker name changed here must also change in whatever reads it.
        /// </summary>
        public static string RepereRegistreImmeuble(string code) { return "li_ppt_" + code + "_registre"; }

        public static string RepereScenarios(string code) { return "li_ppt_" + code + "_detail_scenarios"; }

        public static string RepereSyntheses(string code) { return "li_ppt_" + code + "_syntheses"; }

        public static string RepereEtatTechnique(string code) { return "li_ppt_" + code + "_etat_technique"; }

        /// <summary>
        /// CRLF is the separator Lignes puts between stacked values. Puce is the prefix of each
        /// item in the bullet lists built for the placeholders.
        /// </summary>
        private const string SautDeLigne = "\r\n";
        private const string Puce = "• ";
        private const string AucuneDonnee = "Aucune donnée renseignée.";

        /// <summary>
        /// The order of these arrays matters. CodesNiveaux runs from the nearest horizon to the
        /// furthest and sets the row order of the horizon tables. PrioriteDominante reads
        /// CodesClassements from its end to find the highest classement. OrdreEtats lists the worst
        /// state first for EtatGlobal. Code also keeps the first code, in array order, that
        /// prefixes the value.
        /// </summary>
        private static readonly string[] CodesNiveaux = { "N1", "N2", "N3", "N4", "N5" };
        private static readonly string[] CodesClassements = { "T0", "T1", "T2", "T3", "T4", "T5" };
        private static readonly string[] OrdreEtats = { "MAUVAIS", "MOYEN", "BON" };

        /// <summary>
        /// The "N" format with this info gives a comma decimal separator, a space between groups of
        /// three digits and two decimals, so 1234567.5 prints as "1 234 567,50".
        /// </summary>
        private static readonly System.Globalization.NumberFormatInfo FormatMontant =
            new System.Globalization.NumberFormatInfo
            {
                NumberDecimalSeparator = ",",
                NumberGroupSeparator = " ",
                NumberDecimalDigits = 2
            };

        /// <summary>
        /// The constructor is private, so the Construire overloads are the only way to obtain a
        /// report.
        /// </summary>
        private RapportPppt(BlocRapport copropriete, IReadOnlyList<BlocRapport> immeubles)
        {
            Copropriete = copropriete;
            Immeubles = immeubles;
        }

        /// <summary>Les données de la copropriété.</summary>
        public BlocRapport Copropriete { get; }

        /// <summary>
        /// Les données de chaque immeuble, dans l'ordre de la saisie, sous les clefs <c>"B01"</c>, <c>"B02"</c>, etc.
        /// </summary>
        public IReadOnlyList<BlocRapport> Immeubles { get; }

        /// <summary>
        /// Les images des immeubles et de la copropriété, sans doublon.
        /// </summary>
        public IReadOnlyList<string> Images
        {
            get
            {
                // The list is rebuilt on each access. Building images come first and the
                // copropriété's images follow; Distinct keeps the first spelling met and ignores
                // case, so "A.jpg" and "a.JPG" count as one image.
                return Immeubles.SelectMany(bloc => bloc.Images)
                    .Concat(Copropriete.Images)
                    .Distinct(StringComparer.OrdinalIgnoreCase)
                    .ToList();
            }
        }

        /// <summary>
        /// Construit le rapport d'une impression : le bloc de la copropriété et celui de chacun de ses immeubles,
        /// d'après les postes des scénarios retenus.
        /// </summary>
        public static RapportPppt Construire(ImpressionPppt impression, DateTime aujourdhui)
        {
            // With complet false, every helper looks only at the postes and total of each
            // building's retained scenario.
            return Construire(impression, aujourdhui, false);
        }

        /// <summary>
        /// Comme <see cref="Construire(ImpressionPppt,DateTime)"/>, mais d'après les postes de tous les scénarios
        /// quand <paramref name="complet"/> est vrai : c'est le rapport du Rapport détaillé.
        /// </summary>
        public static RapportPppt Construire(ImpressionPppt impression, DateTime aujourdhui, bool complet)
        {
            // Only the impression itself is checked here.
            if (impression == null) throw new ArgumentNullException("impression");

            // Each poste is paired with its building so that the copropriété lists can name the
            // building. The list is built once and shared by the urgent lists, the classement
            // totals and the horizon budgets.
            var postes = impression.Immeubles
                .SelectMany(immeuble => Postes(immeuble, complet).Select(poste => new PosteImmeuble(immeuble, poste)))
                .ToList();

            // Codes and numbers come from the building's position in the list, so the third
            // building becomes "B03" under section "6.3". Numero pads to two digits, so a
            // hundredth building gives "B100".
            var immeubles = new List<BlocRapport>();
            for (int i = 0; i < impression.Immeubles.Count; i++)
                immeubles.Add(BlocImmeuble(impression.Immeubles[i],
                    "B" + Numero(i + 1), "6." + (i + 1).ToString(CultureInfo.InvariantCulture), complet));

            // The copropriété block reads the flattened postes and each building's budget itself,
            // so it does not depend on the building blocks built above.
            return new RapportPppt(BlocCopropriete(impression, postes, aujourdhui, complet), immeubles);
        }

        /// <summary>Le bloc d'un immeuble, sous sa clef <c>"B01"</c>, <c>"B02"</c>...</summary>
        private static BlocRapport BlocImmeuble(ImmeublePppt immeuble, string code, string numero, bool complet)
        {
            // Building codes and section numbers are assigned by Construire from the building's
            // position in the list.
            var formulaire = immeuble.Formulaire;
            var scenario = immeuble.ScenarioRetenu;
            // La fiche de l'immeuble du rapport court ne donne suite qu'au scénario retenu. Le rapport complet
            // reprend en plus le détail de chaque scénario, glissé dans ses repères propres.
            var postes = Postes(immeuble, complet);

            // Keys look like "li_ppt_B01_num". The lot count is left empty when it is unknown, and
            // the scenario name falls back to "Aucun scénario" when no scenario is retained. The
            // budget follows the complet flag: the retained scenario's total, or the sum of all
            // scenario postes.
            string prefixe = "li_ppt_" + code + "_";
            var donnees = new Dictionary<string, string>
            {
                { prefixe + "num", numero },
                { prefixe + "nom", immeuble.Nom },
                { prefixe + "lots", immeuble.NombreLots.HasValue
                    ? immeuble.NombreLots.Value.ToString(CultureInfo.InvariantCulture) : string.Empty },
                { prefixe + "scenario", scenario == null ? "Aucun scénario" : scenario.Nom },
                { prefixe + "budget", Montant(Budget(immeuble, complet)) },
                { prefixe + "commentaire", formulaire.Section("IMM_COMMENTAIRE").Premiere("TEXTE") }
            };

            // Building tables are coded "PptB01" plus two digits, for example "PptB0105" for the
            // état technique of B01. This keeps them apart from the copropriété tables, which are
            // coded "Ppt01" to "Ppt12".
            string prefixeTableaux = "Ppt" + code;

            // The nine tables are listed in a fixed order and each goes through Tableau. Tables 06
            // and 07 always have five and six rows, one per code, even without postes. A poste
            // whose niveau or classement starts with no known code is counted in neither table,
            // though it still appears in table 05.
            var tableaux = new List<TableauRapport>
            {
                Tableau(prefixeTableaux + "01", formulaire.Section("IMM_CONSTITUTION").Lignes.Select(l =>
                    Ligne(l.Texte("DESIGNATION"), l.Texte("ETAGE"), l.Texte("VISITE"), l.Texte("COMMENTAIRE")))),
                Tableau(prefixeTableaux + "02", formulaire.Section("IMM_PARTIES_COMMUNES").Lignes.Select(l =>
                    Ligne(l.Texte("DESIGNATION"), l.Texte("POINTS"), l.Texte("CORRESPONDANCE")))),
                Tableau(prefixeTableaux + "03", formulaire.Section("IMM_CLES_REPARTITION").Lignes.Select(l =>
                    Ligne(l.Texte("CLE"), l.Texte("TANTIEMES"), l.Texte("COMMENTAIRES")))),
                Tableau(prefixeTableaux + "04", SecuriteIncendie(formulaire)),
                Tableau(prefixeTableaux + "05", postes.Select(EtatTechnique)),
                Tableau(prefixeTableaux + "06", CodesNiveaux.Select(niveau =>
                    MatriceDePriorite(niveau, postes.Where(p => Niveau(p) == niveau).ToList()))),
                Tableau(prefixeTableaux + "07", CodesClassements.Select(classement =>
                    ClassementDesTravaux(classement, postes.Where(p => Classement(p) == classement).ToList()))),
                Tableau(prefixeTableaux + "08", Scenarios(immeuble)),
                Tableau(prefixeTableaux + "09", PhotosDeLImmeuble(formulaire))
            };

            // Insertions exist only in the detailed report; the short report passes an empty list.
            var insertions = new List<InsertionRapport>();
            if (complet)
            {
                // In the detailed report, the état technique merges the sections of every scenario
                // and removes repeated lines. SinonTexte replaces an empty print with a single
                // text block, so the marker is never left with nothing.
                insertions.Add(new InsertionRapport(RepereEtatTechnique(code),
                    SinonTexte(SaisieImprimee.Formulaire(EtatTechnique(immeuble), NiveauTitre.SousSection),
                        "Aucun poste de travaux saisi.")));
                insertions.Add(new InsertionRapport(RepereRegistreImmeuble(code),
                    SinonTexte(SaisieImprimee.Formulaire(formulaire, NiveauTitre.Section),
                        "Aucune information saisie dans le registre de l'immeuble.")));
                // The synthesis images and the full scenario detail go to their own markers, one
                // section title per scenario.
                insertions.Add(new InsertionRapport(RepereSyntheses(code),
                    SynthesesDesScenarios(immeuble)));
                insertions.Add(new InsertionRapport(RepereScenarios(code),
                    DetailDesScenarios(immeuble)));
            }

            // The block code is the building code, so each block can be matched to the zone
            // markers made by DebutZone and FinZone.
            return new BlocRapport(code, donnees, tableaux, insertions);
        }

        /// <summary>
        /// Les sections des formulaires de tous les scénarios de l'immeuble, fusionnées quand elles ont le même code
        /// et les mêmes colonnes, sans ligne en double.
        /// </summary>
        /// <remarks>
        /// Deux lignes sont en double quand elles ont les mêmes valeurs dans chaque colonne et les mêmes images. La
        /// première rencontrée l'emporte.
        /// </remarks>
        private static FormulairePppt EtatTechnique(ImmeublePppt immeuble)
        {
            // Sections are grouped by their code, then the unit separator, then their column ids
            // joined by "|", ignoring case. Sections sharing a code but with different columns
            // stay separate. The first section of each group supplies the layout, and the lines of
            // all its sections are concatenated in scenario order.
            return new FormulairePppt(immeuble.Scenarios.SelectMany(scenario => scenario.Formulaire.Sections)
                .GroupBy(section => section.Code + "\u001F" +
                                    string.Join("|", section.Colonnes.Select(colonne => colonne.Id)),
                    StringComparer.OrdinalIgnoreCase)
                .Select(memes => SansDoublon(memes.First(),
                    memes.SelectMany(section => section.Lignes)))
                .ToList());
        }

        private static SectionPppt SansDoublon(SectionPppt section, IEnumerable<LignePppt> lignes)
        {
            // Two lines count as duplicates when their raw values, column by column, and their
            // images give the same joined key under ordinal comparison; only the first is kept.
            // The same poste entered identically in two scenarios is printed once, but with
            // different costs it is printed twice.
            return section.Restreinte(section.Colonnes,
                lignes.GroupBy(ligne => string.Join("\u001F",
                        section.Colonnes.Select(colonne => ligne.Brute(colonne.Suffixe)).Concat(ligne.Images)),
                    StringComparer.Ordinal)
                    .Select(doublons => doublons.First())
                    .ToList());
        }

        /// <summary>
        /// Les images de synthèse de chaque scénario, au Rapport détaillé.
        /// </summary>
        private static IEnumerable<BlocGenere> SynthesesDesScenarios(ImmeublePppt immeuble)
        {
            // Being an iterator, this body runs only when the sequence is enumerated. With no
            // scenario, only the placeholder text is produced, since the loop below then does
            // nothing.
            if (immeuble.Scenarios.Count == 0)
                yield return new TexteGenere("Aucun scénario de travaux.");

            foreach (var scenario in immeuble.Scenarios)
            {
                // Each scenario gets a section title, then either a placeholder text or one image
                // block per synthesis image, in the stored order.
                yield return new TitreGenere(NiveauTitre.Section, "Scénario « " + scenario.Nom + " »");

                if (scenario.Synthese.Count == 0)
                    yield return new TexteGenere("Aucune synthèse enregistrée pour ce scénario.");

                foreach (var image in scenario.Synthese)
                    yield return new ImageGeneree(image.ImageId);
            }
        }

        /// <summary>
        /// Le détail de chaque scénario, au Rapport détaillé : son commentaire, ses postes, son total et le coût
        /// par lot.
        /// </summary>
        private static IEnumerable<BlocGenere> DetailDesScenarios(ImmeublePppt immeuble)
        {
            // This method follows the same lazy pattern as SynthesesDesScenarios, with the same
            // placeholder when the building has no scenario.
            if (immeuble.Scenarios.Count == 0)
                yield return new TexteGenere("Aucun scénario de travaux.");

            foreach (var scenario in immeuble.Scenarios)
            {
                yield return new TitreGenere(NiveauTitre.Section, "Scénario « " + scenario.Nom + " »");

                // The comment is trimmed and left out entirely when it is blank.
                if (!string.IsNullOrWhiteSpace(scenario.Commentaire))
                    yield return new TexteGenere(scenario.Commentaire.Trim());

                // The scenario's form is printed one level below the scenario title, or replaced
                // by a single text when the print gives no block.
                foreach (var bloc in SinonTexte(SaisieImprimee.Formulaire(scenario.Formulaire, NiveauTitre.SousSection),
                    "Aucun poste de travaux saisi."))
                    yield return bloc;

                // With a total of 12000 and 8 lots, this gives "Total du scénario : 12 000,00 €,
                // soit 1 500,00 € par lot". With no known lot count, only the total is written.
                var parLot = CoutParLot(scenario.Total, immeuble.NombreLots);
                yield return new TexteGenere("Total du scénario : " + Montant(scenario.Total)
                    + (parLot.Length > 0 ? ", soit " + parLot + " par lot" : string.Empty));
            }
        }

        private static IReadOnlyList<BlocGenere> SinonTexte(IReadOnlyList<BlocGenere> blocs, string siAucun)
        {
            // The cast is needed to give both branches of the conditional one type. A non-empty
            // list is returned as it was passed in.
            return blocs.Count > 0 ? blocs : (IReadOnlyList<BlocGenere>)new BlocGenere[] { new TexteGenere(siAucun) };
        }

        /// <summary>Le bloc de la copropriété : ses données et ses tableaux.</summary>
        private static BlocRapport BlocCopropriete(ImpressionPppt impression, List<PosteImmeuble> postes,
            DateTime aujourdhui, bool complet)
        {
            // The copropriété's name is the first NOM of the syndicat section, with the dossier
            // reference as fallback when that name is empty.
            var copro = impression.Copropriete;
            var syndicat = copro.Section("ADMIN_SYNDICAT_COPRO");
            string nomCopro = syndicat.Premiere("NOM");

            // Urgent postes, classement T5 or niveau N1, are taken from the flattened list of
            // every building.
            var urgents = postes.Where(p => EstUrgent(p.Poste)).ToList();
            // A diagnostic counts as expired only when its validity parses as day/month/four-digit
            // year and falls strictly before today's date. Blank or unparsable validity values are
            // never counted.
            var diagnosticsPerimes = copro.Section("ADMIN_DIAGNOSTICS").Lignes
                .Where(l => EstPerime(l.Texte("VALIDITE"), aujourdhui))
                .ToList();

            // The total uses the same Budget function as each building block, so it equals the sum
            // of the budgets printed per building.
            decimal budget = impression.Immeubles.Sum(immeuble => Budget(immeuble, complet));

            // The three work lists do not overlap. Urgent postes go only to the first list even
            // when their niveau is N2 to N5. A non-urgent poste with no recognized niveau appears
            // in none of the three.
            var donnees = new Dictionary<string, string>
            {
                { "li_ppt_copro_nom", nomCopro.Length > 0 ? nomCopro : impression.ReferenceDossier },
                { "li_ppt_nb_immeubles", impression.Immeubles.Count.ToString(CultureInfo.InvariantCulture) },
                { "li_ppt_nb_lots", NombreLots(impression.Immeubles) },
                { "li_ppt_budget_total", Montant(budget) },
                { "li_ppt_synthese", copro.Section("ADMIN_COMMENTAIRE_COPRO").Premiere("TEXTE") },
                { "li_ppt_points_vigilance", PointsDeVigilance(copro, urgents, diagnosticsPerimes) },
                { "li_ppt_syndic_etat", copro.Section("ADMIN_SYNDIC_ETAT").Premiere("ETAT_SITUATION") },
                { "li_ppt_syndicat_etat", copro.Section("ADMIN_SYNDICAT_ETAT").Premiere("ETAT_SITUATION") },
                { "li_ppt_methode", Lignes(copro.Section("TECH_MOYENS").Lignes.Select(l =>
                    Joindre(" : ", l.Texte("TYPE"), l.Texte("DESCRIPTION")))) },
                { "li_ppt_riverains", Lignes(copro.Section("ADMIN_PHOTO_RIVERAINS").Lignes.Select(l =>
                    l.Texte("OBS"))) },
                { "li_ppt_cadre_vie", Lignes(copro.Section("ADMIN_PHOTO_CADRE_VIE").Lignes.Select(l =>
                    l.Texte("OBS"))) },
                { "li_ppt_travaux_sans_delai", ListeTravaux(urgents, "Aucun travail à engager sans délai.") },
                { "li_ppt_travaux_a_programmer", ListeTravaux(postes.Where(p =>
                    !EstUrgent(p.Poste) && (Niveau(p.Poste) == "N2" || Niveau(p.Poste) == "N3")),
                    "Aucun travail à programmer.") },
                { "li_ppt_travaux_a_surveiller", ListeTravaux(postes.Where(p =>
                    !EstUrgent(p.Poste) && (Niveau(p.Poste) == "N4" || Niveau(p.Poste) == "N5")),
                    "Aucun travail à surveiller.") },
                { "li_ppt_scenario_recommande", ScenariosRecommandes(impression, copro, complet) }
            };

            // Ppt09 is a single row holding the total cost per classement, T0 to T5. Ppt10 has one
            // row per horizon. Ppt11 and Ppt12 number their rows from 01 in entry order, and the
            // album shows only the first image of each line.
            var tableaux = new List<TableauRapport>
            {
                Tableau("Ppt01", SyntheseExecutive(impression, urgents, diagnosticsPerimes, budget, complet)),
                Tableau("Ppt02", SyndicEtSyndicat(copro)),
                Tableau("Ppt03", copro.Section("ADMIN_INTERVENANTS").Lignes.Select(l =>
                    Ligne(l.Texte("NOM"), l.Texte("ROLE"), l.Texte("CONTACT")))),
                Tableau("Ppt04", copro.Section("ADMIN_DOCS_DEMANDES").Lignes.Select(l =>
                    Ligne(l.Texte("NOM"), l.Texte("DEMANDE"), l.Texte("REMIS"), l.Texte("DATE"), l.Texte("OBS")))),
                Tableau("Ppt05", DocumentsMobilises(copro)),
                Tableau("Ppt06", PhotosDeContexte(copro)),
                Tableau("Ppt07", impression.Immeubles.Select(immeuble => VueDEnsemble(immeuble, complet))),
                Tableau("Ppt08", PlanDAction(impression, complet)),
                Tableau("Ppt09", new[]
                {
                    Ligne(CodesClassements.Select(code => Montant(postes
                        .Where(p => Classement(p.Poste) == code)
                        .Sum(p => p.Poste.Cout))).ToArray())
                }),
                Tableau("Ppt10", CodesNiveaux.Select(code =>
                    BudgetParHorizon(code, postes.Where(p => Niveau(p.Poste) == code).ToList()))),
                Tableau("Ppt11", copro.Section("TECH_ALBUM").Lignes.Select((l, i) =>
                    new LigneRapport(false, new[] { Cellule(Numero(i + 1)),
                        new CelluleRapport(string.Empty, l.Images.FirstOrDefault()), Cellule(l.Texte("LEGENDE")) }))),
                Tableau("Ppt12", copro.Section("TECH_PIECES").Lignes.Select((l, i) =>
                    Ligne(Numero(i + 1), l.Texte("LIBELLE"), l.Texte("FICHIER"))))
            };

            // The copropriété's register is printed only in the detailed report.
            var insertions = new List<InsertionRapport>();
            if (complet)
                insertions.Add(new InsertionRapport(RepereRegistreCopropriete,
                    SinonTexte(SaisieImprimee.Formulaire(RegistreImprime.Copropriete(copro),
                        NiveauTitre.Section), "Aucune information saisie dans le registre de la copropriété.")));

            // The copropriété block has an empty code, which tells it apart from the building
            // blocks.
            return new BlocRapport(string.Empty, donnees, tableaux, insertions);
        }

        /// <summary>
        /// La synthèse de la copropriété : immeubles, lots, travaux urgents, budget, diagnostics à renouveler et
        /// scénarios retenus. Le Rapport détaillé n'en garde que les immeubles, les lots et les diagnostics.
        /// </summary>
        private static IEnumerable<LigneRapport> SyntheseExecutive(ImpressionPppt impression, List<PosteImmeuble> urgents,
            List<LignePppt> diagnosticsPerimes, decimal budget, bool complet)
        {
            // The first two rows appear in both variants. The urgent-works and budget rows are
            // short-report only, since the detailed report's budget covers every scenario rather
            // than the retained ones.
            yield return Ligne("Nombre d'immeubles",
                impression.Immeubles.Count.ToString(CultureInfo.InvariantCulture), string.Empty);
            yield return Ligne("Nombre de lots", NombreLots(impression.Immeubles), string.Empty);

            if (!complet)
            {
                // The amount column stays empty when there is no urgent poste, rather than showing
                // "0,00 €".
                yield return Ligne("Travaux urgents (T5 / N1)", urgents.Count.ToString(CultureInfo.InvariantCulture),
                    urgents.Count == 0 ? string.Empty : Montant(urgents.Sum(p => p.Poste.Cout)));
                yield return Ligne("Budget travaux des scénarios retenus", Montant(budget), "Montant TTC");
            }

            // The count includes every expired diagnostic, while the list of names skips blank
            // designations, so the two can differ.
            yield return Ligne("Diagnostics à renouveler",
                diagnosticsPerimes.Count.ToString(CultureInfo.InvariantCulture),
                string.Join(", ", diagnosticsPerimes.Select(l => l.Texte("DESIGNATION")).Where(v => v.Length > 0)));

            // Buildings without a retained scenario are skipped, and each remaining one is stacked
            // as "name : scenario".
            if (!complet)
                yield return Ligne("Scénario(s) retenu(s)", Lignes(impression.Immeubles
                    .Where(i => i.ScenarioRetenu != null)
                    .Select(i => Joindre(" : ", i.Nom, i.ScenarioRetenu.Nom))), string.Empty);
        }

        /// <summary>
        /// Les scénarios de l'immeuble, chacun ouvert d'un intercalaire qui signale le scénario retenu, puis ses
        /// postes et son total.
        /// </summary>
        private static IEnumerable<LigneRapport> Scenarios(ImmeublePppt immeuble)
        {
            // The retained scenario is recognized by reference, not by content, so only that very
            // instance gets the "(retenu)" mark.
            var retenu = immeuble.ScenarioRetenu;

            foreach (var scenario in immeuble.Scenarios)
            {
                string intitule = "Scénario : " + scenario.Nom
                    + (ReferenceEquals(scenario, retenu) ? " (retenu)" : string.Empty);
                // The true flag marks this as a divider row, and its four cells match the four
                // columns of the poste rows below.
                yield return new LigneRapport(true, new[] { Cellule(intitule), Cellule(scenario.Commentaire),
                    Cellule(string.Empty), Cellule(string.Empty) });

                // Each poste row gives its label, its description, its cost and its cost per lot,
                // the last being empty when the lot count is unknown or not positive.
                foreach (var poste in scenario.Postes)
                    yield return Ligne(Intitule(poste), DescriptionTravaux(poste), Montant(poste.Cout),
                        CoutParLot(poste.Cout, immeuble.NombreLots));

                // The total row uses the scenario's Total as stored, not a sum of the rows printed
                // above.
                yield return Ligne("Total du scénario", string.Empty, Montant(scenario.Total),
                    CoutParLot(scenario.Total, immeuble.NombreLots));
            }
        }

        /// <summary>
        /// Les photographies de l'immeuble, une par ligne, avec le titre de leur section et leur légende.
        /// </summary>
        private static IEnumerable<LigneRapport> PhotosDeLImmeuble(FormulairePppt formulaire)
        {
            // Only sections having at least one image column are scanned, and in them only lines
            // carrying images. A line with three images gives three rows sharing the same section
            // title and caption.
            var sections = formulaire.Sections
                .Where(s => s.Colonnes.Any(c => c.EstImage))
                .ToList();

            foreach (var section in sections)
            {
                foreach (var ligne in section.Lignes.Where(l => l.Images.Count > 0))
                {
                    string legende = ligne.Texte("DESCRIPTION");

                    foreach (string image in ligne.Images)
                        yield return new LigneRapport(false, new[] { new CelluleRapport(string.Empty, image), Cellule(section.Titre), Cellule(legende) });
                }
            }
        }

        /// <summary>
        /// La vue d'ensemble d'un immeuble : lots, scénario retenu, état global, priorité dominante et budget. Le
        /// Rapport détaillé n'en garde que les lots et le budget.
        /// </summary>
        private static LigneRapport VueDEnsemble(ImmeublePppt immeuble, bool complet)
        {
            // An unknown lot count is printed as an empty cell.
            string nombreDeLots = immeuble.NombreLots.HasValue
                ? immeuble.NombreLots.Value.ToString(CultureInfo.InvariantCulture)
                : string.Empty;

            // The detailed variant returns three cells and the short one six, so the table layout
            // must differ between the two report templates.
            if (complet)
                return Ligne(immeuble.Nom, nombreDeLots, Montant(Budget(immeuble, complet)));

            // The state and priority below come from the retained scenario's postes, the only ones
            // the short report considers.
            var postes = Postes(immeuble, complet);
            var scenario = immeuble.ScenarioRetenu;

            return Ligne(immeuble.Nom,
                nombreDeLots,
                scenario == null ? string.Empty : scenario.Nom,
                EtatGlobal(postes),
                PrioriteDominante(postes),
                Montant(Budget(immeuble, complet)));
        }

        /// <summary>
        /// Les travaux par horizon et par immeuble, avec leur coût et leur statut.
        /// </summary>
        private static IEnumerable<LigneRapport> PlanDAction(ImpressionPppt impression, bool complet)
        {
            // Rows are grouped by horizon first, then by building in list order. Empty pairs are
            // skipped, and postes with no recognized niveau never appear.
            foreach (string niveau in CodesNiveaux)
            {
                foreach (var immeuble in impression.Immeubles)
                {
                    var postes = Postes(immeuble, complet).Where(p => Niveau(p) == niveau).ToList();
                    if (postes.Count == 0) continue;

                    var ligne = Ligne(niveau,
                        Horizon(niveau),
                        immeuble.Nom,
                        Lignes(postes.Select(Intitule)),
                        Montant(postes.Sum(p => p.Cout)),
                        Statut(niveau));

                    // Only the detailed report replaces the first cell with a coloured level
                    // badge.
                    yield return complet ? AvecNiveauEnPastille(ligne, niveau) : ligne;
                }
            }
        }

        /// <summary>
        /// La première cellule d'une ligne de travaux, posée en pastille colorée de son niveau.
        /// </summary>
        private static LigneRapport AvecNiveauEnPastille(LigneRapport ligne, string niveau)
        {
            // When DeNiveau gives no badge, the row is returned unchanged. Otherwise the first
            // cell is rebuilt to carry both the niveau text and the badge, and the other cells are
            // kept in order.
            var pastille = Pastilles.DeNiveau(niveau);
            return pastille == null
                ? ligne
                : new LigneRapport(ligne.Intercalaire,
                    new[] { new CelluleRapport(niveau, null, pastille) }.Concat(ligne.Cellules.Skip(1)));
        }

        /// <summary>Les travaux d'un même horizon, du tableau de l'évolution du coût des travaux.</summary>
        private static LigneRapport BudgetParHorizon(string niveau, List<PosteImmeuble> postes)
        {
            // A horizon without postes shows "-". The poste codes are listed once each, blank ones
            // skipped, with case-sensitive comparison.
            return Ligne(Periode(niveau),
                postes.Count == 0 ? "-" : Montant(postes.Sum(p => p.Poste.Cout)),
                string.Join(", ", postes.Select(p => p.Poste.Poste).Where(v => v.Length > 0).Distinct()));
        }

        /// <summary>
        /// Les extincteurs, les détecteurs de fumées et le reste de l'équipement de sécurité incendie, sous leur
        /// famille.
        /// </summary>
        private static IEnumerable<LigneRapport> SecuriteIncendie(FormulairePppt formulaire)
        {
            // The three families are read in this fixed order, and each row starts with its
            // section's title.
            string[] familles = { "IMM_EXTINCTEURS", "IMM_DETECTEURS", "IMM_SECURITE_AUTRES" };

            foreach (string code in familles)
            {
                var section = formulaire.Section(code);

                foreach (var ligne in section.Lignes)
                    yield return Ligne(section.Titre,
                        ligne.Texte("LOCALISATION"), ligne.Texte("NOMBRE"), ligne.Texte("TYPE"),
                        ligne.Texte("DATE_VALIDITE"), ligne.Texte("COMMENTAIRES"));
            }
        }

        /// <summary>
        /// The eight cells end with the poste's image, so this table's last column holds a picture
        /// rather than text.
        /// </summary>
        private static LigneRapport EtatTechnique(PosteTravaux poste)
        {
            return new LigneRapport(false, new[] { Cellule(Intitule(poste)),
                Cellule(poste.Nature), Cellule(poste.Etat), Cellule(DescriptionTravaux(poste)),
                Cellule(Montant(poste.Cout)), Cellule(poste.Classement), Cellule(poste.Niveau),
                new CelluleRapport(string.Empty, poste.Image) });
        }

        /// <summary>
        /// Each row shows the niveau, its horizon, the stacked poste labels and their total, or "-"
        /// when there is no poste.
        /// </summary>
        private static LigneRapport MatriceDePriorite(string niveau, List<PosteTravaux> postes)
        {
            return Ligne(niveau,
                Horizon(niveau),
                Lignes(postes.Select(Intitule)),
                postes.Count == 0 ? "-" : Montant(postes.Sum(p => p.Cout)));
        }

        /// <summary>
        /// The columns come in a different order from the priority matrix: code, label, amount,
        /// then poste labels.
        /// </summary>
        private static LigneRapport ClassementDesTravaux(string classement, List<PosteTravaux> postes)
        {
            return Ligne(classement, IntituleClassement(classement),
                postes.Count == 0 ? "-" : Montant(postes.Sum(p => p.Cout)),
                Lignes(postes.Select(Intitule)));
        }

        /// <summary>Les agents de la copropriété, syndic d'abord, puis syndicat.</summary>
        private static IEnumerable<LigneRapport> SyndicEtSyndicat(FormulairePppt copro)
        {
            var syndic = copro.Section("ADMIN_SYNDIC");
            var syndicat = copro.Section("ADMIN_SYNDICAT_COPRO");

            // The syndic row shows its TYPE in the last column, while the syndicat row shows the
            // civility and name of its responsible person.
            yield return Ligne("Syndic", syndic.Premiere("NOM"), Coordonnees(syndic), syndic.Premiere("TYPE"));
            yield return Ligne("Syndicat des copropriétaires", syndicat.Premiere("NOM"), Coordonnees(syndicat),
                Joindre(" ", syndicat.Premiere("RESP_CIVILITE"), syndicat.Premiere("RESP_NOM")));
        }

        private static string Coordonnees(SectionPppt section)
        {
            // Lignes drops blank parts and Prefixer gives nothing for a blank value, so a missing
            // phone number leaves out its whole line, label included.
            return Lignes(
                Joindre(" ", section.Premiere("NUM_VOIE"), section.Premiere("TYPE_VOIE"), section.Premiere("VOIE")),
                section.Premiere("COMPLEMENT"),
                Joindre(" ", section.Premiere("CODE_POSTAL"), section.Premiere("VILLE")),
                Prefixer("Tél. ", section.Premiere("TEL")),
                Prefixer("Port. ", section.Premiere("PORTABLE")),
                section.Premiere("EMAIL"));
        }

        /// <summary>
        /// Les documents mobilisés, famille par famille.
        /// </summary>
        private static IEnumerable<LigneRapport> DocumentsMobilises(FormulairePppt copro)
        {
            // This array sets the order of the families and the label printed in the first column
            // of each row.
            var familles = new[]
            {
                new { Code = "ADMIN_PATRIMOINE", Famille = "Patrimoine" },
                new { Code = "ADMIN_DOC_LEGAUX", Famille = "Obligations légales" },
                new { Code = "ADMIN_URBANISME", Famille = "Urbanisme" },
                new { Code = "ADMIN_DIAGNOSTICS", Famille = "Diagnostics" },
                new { Code = "ADMIN_CONTRATS", Famille = "Entretien" }
            };

            return familles.SelectMany(famille =>
                copro.Section(famille.Code).Lignes.Select(l =>
                    Ligne(famille.Famille, l.Texte("DESIGNATION"), l.Texte("DATE"), l.Texte("VALIDITE"),
                        l.Texte("INTERVENANT"), l.Texte("COMMENTAIRES"))));
        }

        /// <summary>
        /// Les photographies de contexte : l'environnement immédiat et le cadre de vie apparent, une ligne chacune
        /// avec son commentaire.
        /// </summary>
        private static IEnumerable<LigneRapport> PhotosDeContexte(FormulairePppt copro)
        {
            // The numbering continues across both sections, so two neighbourhood photos followed
            // by one living-environment photo are numbered 01, 02 and 03. Only the first image of
            // each line is shown.
            int numero = 0;
            foreach (string code in new[] { "ADMIN_PHOTO_RIVERAINS", "ADMIN_PHOTO_CADRE_VIE" })
            {
                var section = copro.Section(code);

                foreach (var ligne in section.Lignes)
                    yield return new LigneRapport(false, new[] { Cellule(Numero(++numero)), Cellule(section.Titre),
                        Cellule(ligne.Texte("OBS")), new CelluleRapport(string.Empty, ligne.Images.FirstOrDefault()) });
            }
        }

        /// <summary>Les points de vigilance de la copropriété.</summary>
        private static string PointsDeVigilance(FormulairePppt copro, List<PosteImmeuble> urgents,
            List<LignePppt> diagnosticsPerimes)
        {
            // Points come from three sources in this order: urgent postes, as "• building - code :
            // label (T5 / N1)"; expired diagnostics with their validity; then documents marked
            // requested but not marked delivered. "Oui" is compared ignoring case.
            var points = urgents.Select(p => Puce
                    + Joindre(" - ", p.Immeuble.Nom, Intitule(p.Poste))
                    + " (" + Joindre(" / ", p.Poste.Classement, p.Poste.Niveau) + ")")
                .Concat(diagnosticsPerimes.Select(l => "• Diagnostic à renouveler : "
                    + Joindre(" - ", l.Texte("DESIGNATION"), Prefixer("validité ", l.Texte("VALIDITE")))))
                .Concat(copro.Section("ADMIN_DOCS_DEMANDES").Lignes
                    .Where(l => EstOui(l.Texte("DEMANDE")) && !EstOui(l.Texte("REMIS")))
                    .Select(l => "• Document demandé non remis : " + l.Texte("NOM")));

            // Lignes drops blank items, so the fallback text appears only when all three sources
            // give nothing.
            string liste = Lignes(points);
            return liste.Length > 0 ? liste : "Aucun point de vigilance relevé.";
        }

        private static string ListeTravaux(IEnumerable<PosteImmeuble> postes, string siAucun)
        {
            // Each item reads "• building - label : amount", keeping the order of the postes.
            string liste = Lignes(postes.Select(p => Puce + Joindre(" - ", p.Immeuble.Nom, Intitule(p.Poste))
                + " : " + Montant(p.Poste.Cout)));
            return liste.Length > 0 ? liste : siAucun;
        }

        private static string ScenariosRecommandes(ImpressionPppt impression, FormulairePppt copro, bool complet)
        {
            // The detailed report lists every scenario of every building, the short report only
            // retained ones. Each item gives the total and, when present, the comment after " - ".
            var parImmeuble = impression.Immeubles.SelectMany(immeuble =>
                ScenariosPresentes(immeuble, complet).Select(scenario =>
                    Puce + immeuble.Nom + " : scénario « " + scenario.Nom + " », "
                    + Montant(scenario.Total) + Prefixer(" - ", scenario.Commentaire)));

            // The energy remark is added as a final line only when it is not blank.
            string energie = copro.Section("TECH_ENERGIE").Premiere("OBS");

            string liste = Lignes(parImmeuble.Concat(new[] { Prefixer("Volet énergétique : ", energie) }));
            // The fallback appears only when there is neither a scenario line nor an energy
            // remark, and its wording follows the report variant.
            return liste.Length > 0 ? liste : (complet ? "Aucun scénario de travaux." : "Aucun scénario retenu.");
        }

        private static IEnumerable<ScenarioPppt> ScenariosPresentes(ImmeublePppt immeuble, bool complet)
        {
            // The cast gives both branches of the inner conditional the same sequence type.
            return complet
                ? immeuble.Scenarios
                : (immeuble.ScenarioRetenu == null ? Enumerable.Empty<ScenarioPppt>() : (IEnumerable<ScenarioPppt>)new[] { immeuble.ScenarioRetenu });
        }

        /// <summary>
        /// Le pire état constaté des postes : « Mauvais » l'emporte sur « Moyen », qui l'emporte sur « Bon ».
        /// </summary>
        private static string EtatGlobal(IReadOnlyList<PosteTravaux> postes)
        {
            // States are trimmed and compared in upper case, and the first of MAUVAIS, MOYEN and
            // BON present is chosen. The result keeps the original spelling of the first poste in
            // that state, so "bon " and "Moyen" give "Moyen". Any other state is ignored, and the
            // result is empty when none matches.
            var etats = new HashSet<string>(postes.Select(p => p.Etat.Trim().ToUpperInvariant()));
            string pire = OrdreEtats.FirstOrDefault(etats.Contains);

            return pire == null ? string.Empty
                : postes.First(p => p.Etat.Trim().ToUpperInvariant() == pire).Etat.Trim();
        }

        /// <summary>La priorité la plus forte qui concerne des postes : classement le plus élevé, puis horizon le plus proche.</summary>
        private static string PrioriteDominante(IReadOnlyList<PosteTravaux> postes)
        {
            // Both codes are chosen independently, possibly from different postes: postes T3/N4
            // and T4/N2 give "T4 / N2". A missing part is left out by Joindre.
            string classement = Enumerable.Reverse(CodesClassements).FirstOrDefault(code => postes.Any(p => Classement(p) == code));
            string niveau = CodesNiveaux.FirstOrDefault(code => postes.Any(p => Niveau(p) == code));

            return Joindre(" / ", classement, niveau);
        }

        /// <summary>Le texte saisi dans les travaux du poste, à défaut son commentaire.</summary>
        private static string DescriptionTravaux(PosteTravaux poste)
        {
            // The work designations are stacked one per line; when none is filled in, the poste's
            // comment is used instead.
            string lignes = Lignes(poste.Travaux.Select(t => t.Designation));
            return lignes.Length > 0 ? lignes : poste.Commentaire;
        }

        /// <summary>Le nom du poste, complété pour le lecteur de ce que désigne son code (« PG04 : Portail »).</summary>
        private static string Intitule(PosteTravaux poste)
        {
            // When the code or the designation is blank, Joindre leaves out the separator, so only
            // the other part appears.
            return Joindre(" : ", poste.Poste, poste.Designation);
        }

        /// <summary>Les postes de l'immeuble que le rapport considère.</summary>
        private static IReadOnlyList<PosteTravaux> Postes(ImmeublePppt immeuble, bool complet)
        {
            // The short report uses the retained postes, the detailed one the postes of every
            // scenario.
            return complet ? immeuble.PostesDesScenarios : immeuble.PostesRetenus;
        }

        private static decimal Budget(ImmeublePppt immeuble, bool complet)
        {
            // The two budgets are computed differently: in the detailed report, the sum of every
            // scenario poste's cost; in the short report, the retained scenario's stored Total, or
            // zero when none is retained.
            return complet ? immeuble.PostesDesScenarios.Sum(poste => poste.Cout) : TotalRetenu(immeuble);
        }

        private static decimal TotalRetenu(ImmeublePppt immeuble)
        {
            return immeuble.ScenarioRetenu == null ? 0m : immeuble.ScenarioRetenu.Total;
        }

        private static string NombreLots(IReadOnlyList<ImmeublePppt> immeubles)
        {
            // Buildings with an unknown lot count are skipped rather than counted as zero, and the
            // result is empty only when no building has a known count.
            var lots = immeubles.Where(i => i.NombreLots.HasValue).Select(i => i.NombreLots.Value).ToList();
            return lots.Count == 0 ? string.Empty : lots.Sum().ToString(CultureInfo.InvariantCulture);
        }

        /// <summary>Le coût rapporté à un lot, vide quand le nombre de lots n'est pas renseigné.</summary>
        private static string CoutParLot(decimal cout, int? nombreLots)
        {
            // Lots that are missing, zero or negative give an empty string instead of dividing.
            // Otherwise Montant rounds the quotient, so 1000 over 3 lots gives "333,33 €".
            return !nombreLots.HasValue || nombreLots.Value <= 0 ? string.Empty : Montant(cout / nombreLots.Value);
        }

        /// <summary>
        /// Les travaux jugés urgents : avant les six mois ou à réaliser sans délai.
        /// </summary>
        private static bool EstUrgent(PosteTravaux poste)
        {
            // A poste is urgent when either code qualifies, so a T5 poste is urgent whatever its
            // niveau.
            return Classement(poste) == "T5" || Niveau(poste) == "N1";
        }

        private static bool EstPerime(string validite, DateTime aujourdhui)
        {
            DateTime valeur;
            // Only the exact day/month/four-digit-year form is accepted. A validity falling on
            // today is not yet expired.
            return DateTime.TryParseExact(validite, "dd/MM/yyyy", CultureInfo.InvariantCulture,
                       DateTimeStyles.None, out valeur) && valeur.Date < aujourdhui.Date;
        }

        private static bool EstOui(string valeur)
        {
            return string.Equals(valeur, "Oui", StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>Le code de priorité (N1 à N5) saisi dans le niveau du poste.</summary>
        private static string Niveau(PosteTravaux poste)
        {
            // Niveau and Classement both go through Code, which normalizes the free text and keeps
            // only a known code.
            return Code(poste.Niveau, CodesNiveaux);
        }

        /// <summary>Le code de classement (T0 à T5) saisi dans le classement du poste.</summary>
        private static string Classement(PosteTravaux poste)
        {
            return Code(poste.Classement, CodesClassements);
        }

        private static string Code(string valeur, string[] codes)
        {
            // The value is trimmed and upper-cased, then the first code in array order that starts
            // it is kept, so "n2 - avant 1 an" gives "N2". Null or unmatched values give an empty
            // string.
            string normalise = (valeur ?? string.Empty).Trim().ToUpperInvariant();
            return codes.FirstOrDefault(code => normalise.StartsWith(code, StringComparison.Ordinal)) ?? string.Empty;
        }

        private static string Horizon(string niveau)
        {
            // The default covers N5 and any unrecognized value, including an empty one.
            switch (niveau)
            {
                case "N1": return "Avant 6 mois";
                case "N2": return "Avant 1 an";
                case "N3": return "Avant 3 ans";
                case "N4": return "Avant 5 ans";
                default: return "Avant 10 ans";
            }
        }

        /// <summary>La période que couvre le niveau de priorité, telle qu'elle est reprise au tableau de synthèse.</summary>
        private static string Periode(string niveau)
        {
            // Each period starts where the previous horizon ends; as in Horizon, the default
            // covers N5 and any other value.
            switch (niveau)
            {
                case "N1": return "0 à 6 mois";
                case "N2": return "6 mois à 1 an";
                case "N3": return "1 à 3 ans";
                case "N4": return "3 à 5 ans";
                default: return "5 à 10 ans";
            }
        }

        private static string Statut(string niveau)
        {
            // The statuses match the work lists of the copropriété: N1 to engage, N2 and N3 to
            // schedule, everything else to watch.
            switch (niveau)
            {
                case "N1": return "À engager";
                case "N2":
                case "N3": return "À programmer";
                default: return "À surveiller";
            }
        }

        private static string IntituleClassement(string classement)
        {
            // The default covers T5 and any other value passed in.
            switch (classement)
            {
                case "T0": return "Volet énergétique";
                case "T1": return "Entretien courant";
                case "T2": return "Création / mise en copropriété";
                case "T3": return "Prévisibles dans le plan décennal";
                case "T4": return "Incontournables dans le plan décennal";
                default: return "À réaliser sans délai";
            }
        }

        internal static string Montant(decimal montant)
        {
            // Rounding half away from zero happens before formatting, so 2.005 becomes "2,01 €".
            // The euro sign follows after a space.
            return Math.Round(montant, 2, MidpointRounding.AwayFromZero).ToString("N", FormatMontant) + " €";
        }

        private static string Numero(int numero)
        {
            // The number is padded to at least two digits: 7 gives "07", 123 stays "123".
            return numero.ToString("00", CultureInfo.InvariantCulture);
        }

        /// <summary>Empile les valeurs en omettant les vides, une par ligne.</summary>
        internal static string Lignes(IEnumerable<string> lignes)
        {
            // Blank values are dropped and the others trimmed before being joined with CRLF, so a
            // sequence of only blanks gives an empty string.
            return string.Join(SautDeLigne, lignes.Where(ligne => !String.IsNullOrWhiteSpace(ligne)).Select(ligne => ligne.Trim()));
        }

        internal static string Lignes(params string[] lignes)
        {
            // The cast picks the IEnumerable overload instead of calling this params overload
            // again.
            return Lignes((IEnumerable<string>)lignes);
        }

        /// <summary>Joint les valeurs non vides par le séparateur, les autres sont omises.</summary>
        internal static string Joindre(string separateur, params string[] valeurs)
        {
            // Values are trimmed, and blank values drop out together with their separator, so
            // Joindre(" : ", "PG04", "") gives "PG04".
            return string.Join(separateur, valeurs.Where(valeur => !String.IsNullOrWhiteSpace(valeur)).Select(valeur => valeur.Trim()));
        }

        /// <summary>Fait précéder la valeur de son étiquette, ou ne rend rien quand elle est vide.</summary>
        internal static string Prefixer(string prefixe, string valeur)
        {
            // The prefix is added to the trimmed value only when the value is not blank.
            return String.IsNullOrWhiteSpace(valeur) ? String.Empty : prefixe + valeur.Trim();
        }

        private static CelluleRapport Cellule(string texte)
        {
            // A text-only cell: no image is attached.
            return new CelluleRapport(texte, null);
        }

        private static LigneRapport Ligne(params string[] textes)
        {
            // Builds a row that is not a divider, with one text cell per argument in order.
            return new LigneRapport(false, textes.Select(Cellule));
        }

        /// <summary>
        /// Le tableau d'un code, pourvu d'une ligne « Aucune donnée renseignée. » quand il n'a aucune ligne.
        /// </summary>
        private static TableauRapport Tableau(string code, IEnumerable<LigneRapport> lignes)
        {
            // The rows are materialized once, so a lazy iterator is enumerated here. An empty
            // table gets a single one-cell row saying no data was entered.
            var liste = lignes.ToList();
            if (liste.Count == 0) liste.Add(Ligne(AucuneDonnee));

            return new TableauRapport(code, liste);
        }

        /// <summary>Un poste de travaux avec l'immeuble auquel il appartient.</summary>
        private sealed class PosteImmeuble
        {
            /// <summary>
            /// Pairs a poste with its building so that the copropriété lists can print the
            /// building's name next to the poste.
            /// </summary>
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
