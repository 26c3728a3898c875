using Newtonsoft.Json.Linq;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Torlavo.ExtensionsBasiques.Pppt.Impression
{
    /// <summary>Le PPPT d’une copropriété : son immeuble principal, les autres immeubles et leurs scénarios.</summary>
    public sealed class ImpressionPppt
    {
        private ImpressionPppt(string referenceDossier, FormulairePppt copropriete, IReadOnlyList<ImmeublePppt> immeubles)
        {
            ReferenceDossier = referenceDossier;
            Copropriete = copropriete;
            Immeubles = immeubles;
        }

        /// <summary>Référence de la copropriété, quand elle a été saisie.</summary>
        public string ReferenceDossier { get; }

        /// <summary>Le formulaire de l’immeuble principal.</summary>
        public FormulairePppt Copropriete { get; }

        /// <summary>Les autres immeubles, dans l’ordre où ils sont présentés.</summary>
        public IReadOnlyList<ImmeublePppt> Immeubles { get; }

        /// <summary>Un PPPT aux sections toutes vides : pour les exports de modèle.</summary>
        public static ImpressionPppt Vide()
        {
            // Uses the shared empty form and an empty building list so template exports never meet
            // null sections.
            return new ImpressionPppt(string.Empty, FormulairePppt.Vide, new List<ImmeublePppt>());
        }

        /// <summary>
        /// Lit l’export JSON. Chaque instance est résolue avec les modèles joints à l’export.
        /// </summary>
        public static ImpressionPppt Lire(string json)
        {
            JObject racine = Json.Charger(json);
            CatalogueModeles catalogue = new CatalogueModeles(Json.Tableau(racine, "modeles"));
            JToken pppt = Json.Objet(racine, "pppt");
            JToken copropriete = Json.Objet(racine, "copropriete");
            SynthesesEnregistrees syntheses = SynthesesEnregistrees.Lire(pppt);
            // Scenarios are sorted by order before their summaries are taken, so the queued
            // summaries for a name pair are handed out in display order, one per scenario.
            List<ImmeublePppt> immeubles = Json.Tableau(copropriete, "immeubles")
                .Select(immeuble => LireImmeuble(immeuble, catalogue, syntheses))
                .OrderBy(immeuble => immeuble.Ordre)
                .ToList();
            return new ImpressionPppt(
                Json.Texte(pppt, "referenceDossier"),
                catalogue.Resoudre(Json.Objet(copropriete, "instance")),
                immeubles);
        }

        private static ImmeublePppt LireImmeuble(JToken noeud, CatalogueModeles catalogue, SynthesesEnregistrees syntheses)
        {
            JToken immeuble = Json.Objet(noeud, "immeuble");
            // OrderBy is stable: scenarios sharing an order value keep their position in the
            // export.
            List<ScenarioPppt> scenarios = Json.Tableau(noeud, "scenarios")
                .Select(scenario => LireScenario(scenario, catalogue))
                .OrderBy(scenario => scenario.Ordre)
                .Select(scenario => scenario.AvecSynthese(syntheses.Prendre(Json.Texte(immeuble, "nom"), scenario.Nom)))
                .ToList();
            return new ImmeublePppt(
                Json.Texte(immeuble, "nom"),
                Json.EntierOuNul(immeuble, "nombreLots"),
                Json.Entier(immeuble, "ordre"),
                catalogue.Resoudre(Json.Objet(noeud, "instance")),
                scenarios);
        }

        private static ScenarioPppt LireScenario(JToken noeud, CatalogueModeles catalogue)
        {
            JToken scenario = Json.Objet(noeud, "scenario");
            return new ScenarioPppt(
                Json.Texte(scenario, "nom"),
                Json.Texte(scenario, "commentaire"),
                Json.Entier(scenario, "ordre"),
                Json.Booleen(scenario, "favori"),
                catalogue.Resoudre(Json.Objet(noeud, "instance")));
        }
    }

    /// <summary>Un immeuble du dossier : son formulaire et le chiffrage de chacun de ses scénarios.</summary>
    public sealed class ImmeublePppt
    {
        internal ImmeublePppt(string nom, int? nombreLots, int ordre, FormulairePppt formulaire, IReadOnlyList<ScenarioPppt> scenarios)
        {
            Nom = nom;
            NombreLots = nombreLots;
            Ordre = ordre;
            Formulaire = formulaire;
            Scenarios = scenarios;
        }

        public string Nom { get; }

        public int? NombreLots { get; }

        public int Ordre { get; }

        public FormulairePppt Formulaire { get; }

        public IReadOnlyList<ScenarioPppt> Scenarios { get; }

        /// <summary>Le scénario passé en référence : marqué favori, sinon le premier.</summary>
        public ScenarioPppt ScenarioRetenu =>
            Scenarios.FirstOrDefault(scenario => scenario.Favori) ?? Scenarios.FirstOrDefault();

        /// <summary>Les postes que l’immeuble retient pour son propre chiffrage : ceux du scénario favori.</summary>
        public IReadOnlyList<PosteTravaux> PostesRetenus =>
            ScenarioRetenu != null ? ScenarioRetenu.Postes : (IReadOnlyList<PosteTravaux>)new List<PosteTravaux>();

        /// <summary>
        /// Les postes de tous les scénarios, dédoublonnés sur leur empreinte : le premier rencontré l’emporte.
        /// </summary>
        public IReadOnlyList<PosteTravaux> PostesDesScenarios =>
            Scenarios
                .SelectMany(scenario => scenario.Postes)
                .GroupBy(poste => poste.Empreinte, StringComparer.Ordinal)
                .Select(doublons => doublons.First())
                .ToList();
    }

    /// <summary>Un scénario chiffré d’un immeuble.</summary>
    public sealed class ScenarioPppt
    {
        internal ScenarioPppt(string nom, string commentaire, int ordre, bool favori, FormulairePppt formulaire)
            : this(nom, commentaire, ordre, favori, formulaire, new List<ImageDeSynthese>())
        {
        }

        private ScenarioPppt(string nom, string commentaire, int ordre, bool favori, FormulairePppt formulaire, IReadOnlyList<ImageDeSynthese> synthese)
        {
            Nom = nom;
            Commentaire = commentaire;
            Ordre = ordre;
            Favori = favori;
            Formulaire = formulaire;
            // Work items are computed once from the form; AvecSynthese reuses the same form, so
            // they are recomputed but identical.
            Postes = formulaire.Sections.SelectMany(PosteTravaux.Lire).ToList();
            Synthese = synthese;
        }

        /// <summary>
        /// La synthèse graphique du scénario, lue dans le contenu enregistré du PPPT ; vide quand il n’en porte pas.
        /// </summary>
        public IReadOnlyList<ImageDeSynthese> Synthese { get; }

        internal ScenarioPppt AvecSynthese(IReadOnlyList<ImageDeSynthese> synthese)
        {
            return new ScenarioPppt(Nom, Commentaire, Ordre, Favori, Formulaire, synthese);
        }

        public FormulairePppt Formulaire { get; }

        public string Nom { get; }

        public string Commentaire { get; }

        public int Ordre { get; }

        public bool Favori { get; }

        /// <summary>Les postes du scénario, dans l’ordre de saisie.</summary>
        public IReadOnlyList<PosteTravaux> Postes { get; }

        /// <summary>Le total du scénario, toutes sections confondues.</summary>
        public decimal Total => Postes.Sum(poste => poste.Cout);
    }

    /// <summary>
    /// Une image de la synthèse d’un scénario : son titre et son identifiant d’image.
    /// </summary>
    public sealed class ImageDeSynthese
    {
        internal ImageDeSynthese(string titre, string imageId)
        {
            Titre = titre ?? string.Empty;
            ImageId = imageId ?? string.Empty;
        }

        public string Titre { get; }

        public string ImageId { get; }
    }

    /// <summary>
    /// Les synthèses enregistrées, rangées par immeuble et par scénario pour être
    /// rejointes aux blocs dans leur ordre de saisie.
    /// </summary>
    internal sealed class SynthesesEnregistrees
    {
        public static SynthesesEnregistrees Lire(JToken pppt)
        {
            SynthesesEnregistrees syntheses = new SynthesesEnregistrees();
            JToken contenu = Contenu(pppt);
            foreach (JToken immeuble in Json.Tableau(contenu, "immeubles"))
            {
                string nom = Json.Texte(immeuble, "nom");
                foreach (JToken scenario in Json.Tableau(immeuble, "scenarios"))
                {
                    List<ImageDeSynthese> images = Json.Tableau(scenario, "synthese")
                        .Select(image => new ImageDeSynthese(Json.Texte(image, "titre"), Json.Texte(image, "imageId")))
                        .Where(image => image.ImageId.Length > 0)
                        .ToList();
                    syntheses.Ajouter(nom, Json.Texte(scenario, "nom"), images);
                }
            }

            return syntheses;
        }

        /// <summary>
        /// La synthèse suivante enregistrée pour ce scénario de cet immeuble ; chacune n’est rendue qu’une fois,
        /// dans l’ordre de l’enregistrement.
        /// </summary>
        public IReadOnlyList<ImageDeSynthese> Prendre(string immeuble, string scenario)
        {
            Queue<IReadOnlyList<ImageDeSynthese>> enAttente;
            // Once the queue for a key is exhausted, further scenarios with that key get an empty
            // list, never an exception.
            return _parScenario.TryGetValue(Cle(immeuble, scenario), out enAttente) && enAttente.Count > 0
                ? enAttente.Dequeue()
                : new List<ImageDeSynthese>();
        }

        private void Ajouter(string immeuble, string scenario, IReadOnlyList<ImageDeSynthese> images)
        {
            Queue<IReadOnlyList<ImageDeSynthese>> enAttente;
            string cle = Cle(immeuble, scenario);
            if (!_parScenario.TryGetValue(cle, out enAttente))
            {
                enAttente = new Queue<IReadOnlyList<ImageDeSynthese>>();
                _parScenario[cle] = enAttente;
            }

            enAttente.Enqueue(images);
        }

        private static JToken Contenu(JToken pppt)
        {
            JToken jeton = pppt?["contenu"];
            // Content may arrive as a JSON string holding JSON; an unparseable string yields null,
            // so the plan simply has no saved summaries.
            if (jeton != null && jeton.Type == JTokenType.String)
                try { return Json.Charger(jeton.Value<string>()); } catch (Exception) { return null; }

            // Any other token type (array, number) is treated as having no content.
            return jeton != null && jeton.Type == JTokenType.Object ? jeton : null;
        }

        private static string Cle(string immeuble, string scenario)
        {
            // Names are trimmed and compared ignoring case (see the dictionary comparer), so "
            // Scénario A" and "scénario a" share one queue; the unit separator keeps "a"+"bc"
            // apart from "ab"+"c".
            return (immeuble ?? string.Empty).Trim() + "\u001F" + (scenario ?? string.Empty).Trim();
        }

        private readonly Dictionary<string, Queue<IReadOnlyList<ImageDeSynthese>>> _parScenario =
            new Dictionary<string, Queue<IReadOnlyList<ImageDeSynthese>>>(StringComparer.OrdinalIgnoreCase);
    }

    /// <summary>Le formulaire d’une instance de modèle : ses sections, dans l’ordre du modèle.</summary>
    public sealed class FormulairePppt
    {
        public static readonly FormulairePppt Vide = new FormulairePppt(new List<SectionPppt>());

        internal FormulairePppt(IReadOnlyList<SectionPppt> sections)
        {
            Sections = sections;
        }

        public IReadOnlyList<SectionPppt> Sections { get; }

        /// <summary>La section de ce code ; une section absente est remplacée par une section vide.</summary>
        public SectionPppt Section(string code)
        {
            // A missing code never returns null: callers get an empty section whose title, columns
            // and rows are all empty.
            return Sections.FirstOrDefault(section => string.Equals(section.Code, code, StringComparison.OrdinalIgnoreCase))
                   ?? SectionPppt.Absente(code);
        }
    }

    /// <summary>
    /// Une section du formulaire : ses colonnes et ses lignes.
    /// </summary>
    public sealed class SectionPppt
    {
        internal SectionPppt(string code, string titre, string volet, string groupe, bool estCarte, IReadOnlyList<ColonnePppt> colonnes, IReadOnlyList<LignePppt> lignes)
        {
            Code = code;
            Titre = titre;
            Volet = volet ?? string.Empty;
            Groupe = groupe ?? string.Empty;
            EstCarte = estCarte;
            Colonnes = colonnes;
            Lignes = lignes;
        }

        public string Code { get; }

        public string Titre { get; }

        /// <summary>Le volet de la section, ou vide quand le modèle n’en porte pas.</summary>
        public string Volet { get; }

        /// <summary>Le groupe d’onglets de la section, ou vide.</summary>
        public string Groupe { get; }

        /// <summary>L’onglet de cette section : son groupe, sinon son titre.</summary>
        public string Onglet => Groupe.Length > 0 ? Groupe : Titre;

        /// <summary>Vrai quand le modèle présente la section en cartes.</summary>
        public bool EstCarte { get; }

        public IReadOnlyList<ColonnePppt> Colonnes { get; }

        /// <summary>Les lignes de la section.</summary>
        public IReadOnlyList<LignePppt> Lignes { get; }

        /// <summary>
        /// Le texte du champ dans la première ligne de la section, ou une chaîne vide quand elle n’a pas de ligne.
        /// </summary>
        public string Premiere(string suffixe)
        {
            LignePppt premiere = Lignes.FirstOrDefault();
            return premiere != null ? premiere.Texte(suffixe) : string.Empty;
        }

        /// <summary>La colonne de ce suffixe, quelle que soit sa casse ; null quand la section n’en a pas.</summary>
        public ColonnePppt Colonne(string suffixe)
        {
            return Colonnes.FirstOrDefault(colonne => string.Equals(colonne.Suffixe, suffixe, StringComparison.OrdinalIgnoreCase));
        }

        internal SectionPppt Regroupee(string groupe)
        {
            return new SectionPppt(Code, Titre, Volet, groupe, EstCarte, Colonnes, Lignes);
        }

        internal SectionPppt Restreinte(IReadOnlyList<ColonnePppt> colonnes, IReadOnlyList<LignePppt> lignes)
        {
            return new SectionPppt(Code, Titre, Volet, Groupe, EstCarte, colonnes, lignes);
        }

        internal static SectionPppt Absente(string code)
        {
            return new SectionPppt(code, string.Empty, string.Empty, string.Empty, false, new List<ColonnePppt>(), new List<LignePppt>());
        }
    }

    /// <summary>Une colonne de section ; <see cref="Suffixe"/> relie une ligne à son champ.</summary>
    public sealed class ColonnePppt
    {
        private const int ValeurEntiere = 1;
        private const int ValeurDecimale = 2;
        private const int ValeurBooleenne = 3;
        private const int ValeurDate = 4;
        private const int ValeurDateHeure = 5;
        private const int ValeurImage = 7;
        /// <summary>
        /// Entry and value types are separate numbering schemes, so the shared numbers are not the
        /// same kind of field.
        /// </summary>
        private const int SaisieDate = 5;
        private const int SaisieImage = 7;
        private const string MarqueurChamp = "3pt-field|";

        private readonly int _typeValeur;
        private readonly int? _typeSaisie;
        private readonly string _description;

        internal ColonnePppt(string id, string code, string libelle, int typeValeur, int? typeSaisie, string description)
        {
            Id = id;
            Suffixe = SuffixeDe(code);
            // A blank label falls back to the suffix, e.g. code "ETAT__COMMENTAIRE" with no label
            // shows "COMMENTAIRE".
            Libelle = string.IsNullOrWhiteSpace(libelle) ? Suffixe : libelle.Trim();
            _typeValeur = typeValeur;
            _typeSaisie = typeSaisie;
            _description = description ?? string.Empty;
        }

        public string Id { get; }

        /// <summary>Le code du champ après son dernier « __ », en majuscules.</summary>
        public string Suffixe { get; }

        /// <summary>Le libellé de la colonne, à défaut son suffixe.</summary>
        public string Libelle { get; }

        /// <summary>Vrai quand la colonne porte un nombre entier ou décimal.</summary>
        public bool EstNombre => _typeValeur == ValeurEntiere || _typeValeur == ValeurDecimale;

        /// <summary>Vrai quand la colonne porte une date et une heure.</summary>
        public bool EstDateHeure => _typeValeur == ValeurDateHeure;

        /// <summary>Vrai quand la colonne porte une image.</summary>
        public bool EstImage => _typeSaisie == SaisieImage || _typeValeur == ValeurImage;

        /// <summary>Vrai quand la colonne se saisit ou se lit comme une date.</summary>
        public bool EstDate =>
            _typeSaisie == SaisieDate || _typeValeur == ValeurDate || _typeValeur == ValeurDateHeure;

        /// <summary>Vrai quand la colonne porte un booléen.</summary>
        public bool EstBooleen => _typeValeur == ValeurBooleenne;

        /// <summary>
        /// Vrai quand la colonne est le tableau de travaux <c>TRAVAUX_JSON</c>, par son style d’affichage ou son suffixe.
        /// </summary>
        public bool EstTravaux =>
            MetaDonnee("displayStyle") == "travaux-json" || Suffixe == "TRAVAUX_JSON";

        /// <summary>
        /// Vrai sauf quand la description de la colonne porte <c>withTva=false</c>.
        /// </summary>
        public bool AvecTva => !string.Equals(MetaDonnee("withTva"), "false", StringComparison.OrdinalIgnoreCase);

        private string MetaDonnee(string cle)
        {
            return MetaDonnees.Lire(_description, MarqueurChamp, cle);
        }

        private static string SuffixeDe(string code)
        {
            string complet = code ?? string.Empty;
            int separateur = complet.LastIndexOf("__", StringComparison.Ordinal);
            // No "__" keeps the whole code; e.g. "a__b__etat" gives "ETAT".
            return (separateur < 0 ? complet : complet.Substring(separateur + 2)).ToUpperInvariant();
        }
    }

    /// <summary>
    /// Une ligne de section : les champs renseignés, identifiés par leur suffixe (<c>ETAT</c>, <c>TRAVAUX</c>…),
    /// et les images jointes.
    /// </summary>
    public sealed class LignePppt
    {
        private readonly Dictionary<string, string> _textes;
        private readonly Dictionary<string, string> _brutes;

        internal LignePppt(Dictionary<string, string> textes, Dictionary<string, string> brutes, IReadOnlyList<string> images)
        {
            _textes = textes;
            _brutes = brutes;
            Images = images;
        }

        /// <summary>Les images jointes à la ligne, sous leur forme brute.</summary>
        public IReadOnlyList<string> Images { get; }

        /// <summary>Vrai quand aucun champ n’est renseigné et qu’aucune image n’est jointe.</summary>
        public bool EstVide => _textes.Values.All(string.IsNullOrWhiteSpace) && Images.Count == 0;

        /// <summary>Le texte du champ <paramref name="suffixe"/>, ou une chaîne vide s’il est absent.</summary>
        public string Texte(string suffixe)
        {
            string texte;
            // Lookup upper-cases the suffix, matching keys stored in upper case by SuffixeDe.
            return _textes.TryGetValue(suffixe.ToUpperInvariant(), out texte) ? texte : string.Empty;
        }

        /// <summary>
        /// La valeur du champ telle qu’elle est stockée, sans sa mise en forme, ou une chaîne vide s’il est absent.
        /// </summary>
        public string Brute(string suffixe)
        {
            string valeur;
            return _brutes.TryGetValue(suffixe.ToUpperInvariant(), out valeur) ? valeur : string.Empty;
        }

        public bool APourValeur(ColonnePppt colonne)
        {
            // Tests the raw value, so a field whose formatted text is empty but raw value is set
            // still counts.
            return Brute(colonne.Suffixe).Length > 0;
        }

        internal LignePppt Avec(ColonnePppt colonne, string texte)
        {
            // Copies both dictionaries with a case-insensitive comparer so the original row is
            // left unchanged and later lookups ignore case.
            Dictionary<string, string> textes = new Dictionary<string, string>(_textes, StringComparer.OrdinalIgnoreCase);
            Dictionary<string, string> brutes = new Dictionary<string, string>(_brutes, StringComparer.OrdinalIgnoreCase);
            textes[colonne.Suffixe] = texte;
            brutes[colonne.Suffixe] = texte;
            return new LignePppt(textes, brutes, Images);
        }
    }
}
