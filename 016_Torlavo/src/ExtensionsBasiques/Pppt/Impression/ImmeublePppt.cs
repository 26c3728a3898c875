namespace Torlavo.ExtensionsBasiques.Pppt.Impression
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using Newtonsoft.Json.Linq;

    /// <summary>
    /// Un immeuble présenté dans la PPPT : ses scénarios et leur ordre.
    /// </summary>
    public sealed class ImmeublePppt
    {
        /// <summary>
        /// Every field is set once by the constructor, so an immeuble never changes after it is
        /// built.
        /// </summary>
        private readonly string _nom;
        private readonly int? _nombreLots;
        private readonly int _ordre;
        private readonly FormulairePppt _formulaire;
        private readonly IReadOnlyList<ScenarioPppt> _scenarios;

        /// <summary>
        /// The scenarios list is stored as given: its order is the order used for the fallback of
        /// ScenarioRetenu and for which duplicate wins in PostesDesScenarios.
        /// </summary>
        internal ImmeublePppt(
            string nom,
            int? nombreLots,
            int ordre,
            FormulairePppt formulaire,
            IReadOnlyList<ScenarioPppt> scenarios)
        {
            _nom = nom;
            _nombreLots = nombreLots;
            _ordre = ordre;
            _formulaire = formulaire;
            _scenarios = scenarios;
        }

        public string Nom => _nom;
        public int? NombreLots => _nombreLots;
        public int Ordre => _ordre;
        public FormulairePppt Formulaire => _formulaire;
        public IReadOnlyList<ScenarioPppt> Scenarios => _scenarios;

        /// <summary>
        /// Scénario retenu : le scénario favori, à défaut le premier des scénarios.
        /// </summary>
        public ScenarioPppt ScenarioRetenu =>
            _scenarios.Where(scenario => scenario.Favori).SingleOrDefault()
            ?? _scenarios.FirstOrDefault();

        /// <summary>Postes du scénario retenu : la synthèse financière et les détails travaux.</summary>
        public IReadOnlyList<PosteTravaux> PostesRetenus => ScenarioRetenu?.Postes ?? Array.Empty<PosteTravaux>();

        /// <summary>
        /// Chiffrage de tous les scénarios de l'immeuble, dédoublonné par désignation : les
        /// travaux communs ne sont comptés qu'une fois, les postes propres à un scénario
        /// s'ajoutent.
        /// </summary>
        public IReadOnlyList<PosteTravaux> PostesDesScenarios =>
            _scenarios.SelectMany(scenario => scenario.Postes)
                .GroupBy(poste => poste.Designation)
                .Select(doublons => doublons.First())
                .ToList();
    }

    /// <summary>Un scénario de travaux d'un immeuble, une fois le formulaire PPPT enregistré.</summary>
    public sealed class ScenarioPppt
    {
        /// <summary>
        /// Images are supplied only through AvecSynthese, which returns a new scenario, so an
        /// existing instance keeps its images.
        /// </summary>
        private readonly IReadOnlyList<ImageDeSynthese> _synthese;
        private readonly FormulairePppt _formulaire;
        private readonly string _nom;
        private readonly string _commentaire;
        private readonly int _ordre;
        private readonly bool _favori;
        private readonly IReadOnlyList<PosteTravaux> _postes;

        /// <summary>
        /// A scenario built from its form starts with no synthesis images; they are attached later
        /// with AvecSynthese.
        /// </summary>
        internal ScenarioPppt(
            string nom,
            string commentaire,
            int ordre,
            bool favori,
            FormulairePppt formulaire)
            : this(nom, commentaire, ordre, favori, formulaire, Array.Empty<ImageDeSynthese>())
        {
        }

        private ScenarioPppt(
            string nom,
            string commentaire,
            int ordre,
            bool favori,
            FormulairePppt formulaire,
            IReadOnlyList<ImageDeSynthese> synthese)
        {
            _synthese = synthese;
            _formulaire = formulaire;
            _nom = nom;
            _commentaire = commentaire;
            _ordre = ordre;
            _favori = favori;
            _postes = formulaire.Sections.SelectMany(PosteTravaux.Lire).ToList();
        }

        /// <summary>Images de synthèse du scénario.</summary>
        public IReadOnlyList<ImageDeSynthese> Synthese => _synthese;

        /// <summary>
        /// The copy shares the same form and settings and replaces only the images, so the caller
        /// must keep the returned scenario.
        /// </summary>
        internal ScenarioPppt AvecSynthese(IReadOnlyList<ImageDeSynthese> synthese) =>
            new(_nom, _commentaire, _ordre, _favori, _formulaire, synthese);

        /// <summary>Formulaire PPPT du scénario.</summary>
        public FormulairePppt Formulaire => _formulaire;

        public string Nom => _nom;
        public string Commentaire => _commentaire;
        public int Ordre => _ordre;
        public bool Favori => _favori;

        /// <summary>Postes de travaux lus dans le formulaire PPPT.</summary>
        public IReadOnlyList<PosteTravaux> Postes => _postes;

        /// <summary>Total du chiffrage : somme des postes.</summary>
        public decimal Total => _postes.Sum(poste => poste.Cout);
    }

    /// <summary>
    /// Une image de synthèse ajoutée en PJ par le technicien dans DraviraSynthese, sous son
    /// onglet technique (Hygiène, Canalisation...).
    /// </summary>
    public sealed class ImageDeSynthese
    {
        private readonly string _titre;
        private readonly string _imageId;

        internal ImageDeSynthese(string titre, string imageId)
        {
            _titre = titre;
            _imageId = imageId;
        }

        public string Titre => _titre;
        public string ImageId => _imageId;
    }

    /// <summary>
    /// Images de synthèse enregistrées dans le plan (pppt.draviraSyntheses) : par immeuble et
    /// scénario, une file FIFO pour rencontrer les synthèses dans l'ordre de leur enregistrement.
    /// </summary>
    internal sealed class SynthesesEnregistrees
    {
        /// <summary>
        /// The key joins immeuble and scenario with a separator, so each pair has its own queue and
        /// images from one pair never land in another.
        /// </summary>
        private readonly Dictionary<string, Queue<IReadOnlyList<ImageDeSynthese>>> _parScenario =
            new Dictionary<string, Queue<IReadOnlyList<ImageDeSynthese>>>();

        /// <summary>
        /// Accepts the plan either wrapped in a data object or bare, and reads no entries when
        /// draviraSyntheses is missing or is not an array.
        /// </summary>
        public static SynthesesEnregistrees Lire(JToken pppt)
        {
            var syntheses = new SynthesesEnregistrees();
            var contenu = Contenu(pppt);
            var array = contenu is JObject objet && objet["draviraSyntheses"] is JArray tableau ? tableau : new JArray();

            foreach (var entree in array.Children())
            {
                // Images without an imageId are dropped, and a missing titre becomes an empty
                // string rather than null.
                var images = entree["images"] is not JArray liste
                    ? new List<ImageDeSynthese>()
                    : liste.Select(image => new ImageDeSynthese(
                            (string)image["titre"] ?? "",
                            (string)image["imageId"] ?? ""))
                        .Where(image => image.ImageId != "")
                        .ToList();

                // An entry left with no image is never queued, so it does not use up a turn in
                // that scenario's queue.
                if (images.Count == 0)
                {
                    continue;
                }

                // A missing immeuble or scenario name becomes an empty string, so such entries
                // still share one key with each other.
                syntheses.Ajouter((string)entree["immeuble"] ?? "", (string)entree["scenario"] ?? "", images);
            }

            return syntheses;
        }

        /// <summary>
        /// Images de la prochaine synthèse du scénario, retirées de la file ; liste vide s'il n'y
        /// en reste aucune.
        /// </summary>
        public IReadOnlyList<ImageDeSynthese> Prendre(string immeuble, string scenario) =>
            _parScenario.TryGetValue(Cle(immeuble, scenario), out var file) && file.Count > 0
                ? file.Dequeue()
                : Array.Empty<ImageDeSynthese>();

        /// <summary>
        /// A fresh instance has no queues, so every Prendre call on it returns an empty list.
        /// </summary>
        public SynthesesEnregistrees()
        {
        }

        private void Ajouter(string immeuble, string scenario, IReadOnlyList<ImageDeSynthese> images)
        {
            var cle = Cle(immeuble, scenario);
            // The queue is created on first use, and later entries for the same pair are appended
            // behind it in reading order.
            if (!_parScenario.TryGetValue(cle, out var file))
            {
                file = new Queue<IReadOnlyList<ImageDeSynthese>>();
                _parScenario[cle] = file;
            }

            file.Enqueue(images);
        }

        private static JToken Contenu(JToken pppt) => pppt["data"] is JObject data ? data : pppt;

        /// <summary>
        /// For example immeuble "A" and scenario "S1" give the key "A|||S1".
        /// </summary>
        private static string Cle(string immeuble, string scenario) => $"{immeuble}|||{scenario}";
    }
}
