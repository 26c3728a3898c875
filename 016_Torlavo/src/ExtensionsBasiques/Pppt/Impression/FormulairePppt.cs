namespace Torlavo.ExtensionsBasiques.Pppt.Impression
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using Newtonsoft.Json.Linq;

    /// <summary>
    /// Formulaire PPPT d'un scénario, lu dans sa proprietedata : ses sections.
    /// </summary>
    public sealed class FormulairePppt
    {
        /// <summary>
        /// This shared instance has no sections, so Section returns null for every code.
        /// </summary>
        public static readonly FormulairePppt Vide = new(new List<SectionPppt>());

        private readonly IReadOnlyList<SectionPppt> _sections;

        /// <summary>
        /// The sections list is stored as given, and Section returns the first match in that order.
        /// </summary>
        internal FormulairePppt(IReadOnlyList<SectionPppt> sections)
        {
            _sections = sections;
        }

        public IReadOnlyList<SectionPppt> Sections => _sections;

        /// <summary>
        /// Codes are compared exactly and with case, and when several sections share a code the
        /// first one wins.
        /// </summary>
        public SectionPppt Section(string code) =>
            _sections.FirstOrDefault(section => string.Equals(section.Code, code, StringComparison.Ordinal));
    }

    /// <summary>Une section dynamique du PPPT, telle que DraviraPPPT l'a enregistrée.</summary>
    public sealed class SectionPppt
    {
        private readonly string _code;
        private readonly string _titre;
        private readonly string _volet;
        private readonly string _groupe;
        private readonly bool _estCarte;
        private readonly IReadOnlyList<ColonnePppt> _colonnes;
        private readonly IReadOnlyList<LignePppt> _lignes;

        /// <summary>
        /// The constructor keeps the column and row lists it receives; Regroupee and Restreinte
        /// rely on this to build copies.
        /// </summary>
        internal SectionPppt(
            string code,
            string titre,
            string volet,
            string groupe,
            bool estCarte,
            IReadOnlyList<ColonnePppt> colonnes,
            IReadOnlyList<LignePppt> lignes)
        {
            _code = code;
            _titre = titre;
            _volet = volet;
            _groupe = groupe;
            _estCarte = estCarte;
            _colonnes = colonnes;
            _lignes = lignes;
        }

        public string Code => _code;
        public string Titre => _titre;
        public string Volet => _volet;

        /// <summary>Onglet de travaux dont relève la section (hall, appartement-type...).</summary>
        public string Groupe => _groupe;

        /// <summary>
        /// Null when the groupe maps to no tab header.
        /// </summary>
        public string Onglet => EnteteOnglet.Depuis(_groupe)?.Onglet;
        public bool EstCarte => _estCarte;
        public IReadOnlyList<ColonnePppt> Colonnes => _colonnes;
        public IReadOnlyList<LignePppt> Lignes => _lignes;

        /// <summary>
        /// Valeur de la première ligne pour un suffixe de colonne donné, ou null lorsque la
        /// section n'a aucune ligne ou que la cellule est absente.
        /// </summary>
        public string Premiere(string suffixe) =>
            _lignes.Count == 0 ? null : _lignes[0].Texte(suffixe);

        /// <summary>Copie de la section rattachée à un autre onglet de travaux.</summary>
        internal SectionPppt Regroupee(string groupe) => new(
            _code,
            _titre,
            _volet,
            groupe,
            _estCarte,
            _colonnes,
            _lignes);

        /// <summary>Copie de la section avec les colonnes et les lignes données.</summary>
        internal SectionPppt Restreinte(IReadOnlyList<ColonnePppt> colonnes, IReadOnlyList<LignePppt> lignes) =>
            new(_code, _titre, _volet, _groupe, _estCarte, colonnes, lignes);

        /// <summary>
        /// Section vide, sans colonnes ni lignes, à rendre lorsque le formulaire ne contient pas
        /// encore la section.
        /// </summary>
        internal static SectionPppt Absente(string code) => new(
            code,
            null,
            "",
            null,
            false,
            Array.Empty<ColonnePppt>(),
            new List<LignePppt>());
    }

    /// <summary>Une colonne de section : code stable, libellé affiché en en-tête, type métier.</summary>
    public sealed class ColonnePppt
    {
        private readonly int _typeValeur;
        private readonly int? _typeSaisie;
        private readonly string _description;
        private readonly string _id;
        private readonly string _suffixe;
        private readonly string _libelle;

        /// <summary>
        /// The stored suffix drops the pptL_ prefix, so a column coded "pptL_total" is looked up by
        /// "total" in row cells.
        /// </summary>
        internal ColonnePppt(string id, string code, string libelle, int typeValeur, int? typeSaisie, string description)
        {
            _id = id;
            _suffixe = SuffixeDe(code);
            _libelle = libelle;
            _typeValeur = typeValeur;
            _typeSaisie = typeSaisie;
            _description = description;
        }

        public string Id => _id;

        /// <summary>Métadonnée btCode sans le préfixe pptL_.</summary>
        public string Suffixe => _suffixe;

        /// <summary>Libellé affiché en en-tête de colonne du tableau PPPT.</summary>
        public string Libelle => _libelle;

        /// <summary>
        /// EstDate and EstTravaux test the input type, which may be null, while the other flags
        /// test the value type.
        /// </summary>
        public bool EstNombre => _typeValeur == ColonnePpt.TypeNombre;
        public bool EstDateHeure => _typeValeur == ColonnePpt.TypeDateHeure;
        public bool EstImage => _typeValeur == ColonnePpt.TypeImage;
        public bool EstDate => _typeSaisie == ColonnePpt.Date;
        public bool EstBooleen => _typeValeur == ColonnePpt.TypeBooleen;
        public bool EstTravaux => _typeSaisie == ColonnePpt.TravauxHt;
        public bool AvecTva => _typeValeur == ColonnePpt.TypeTextavectva;

        /// <summary>
        /// The description is parsed again on every call and must hold valid JSON; when metDonn is
        /// not an array the result is null.
        /// </summary>
        private string MetaDonnee(string cle)
        {
            var metDonn = JToken.Parse(_description)["metDonn"];
            return metDonn?.Type == JTokenType.Array
                ? metDonn.Children().FirstOrDefault(item => (string)item["btCode"] == cle)?["valeur"]
                    ?.ToString()
                : null;
        }

        /// <summary>
        /// Only a leading prefix is removed, and codes without it are kept unchanged.
        /// </summary>
        private static string SuffixeDe(string code) =>
            code.StartsWith("pptL_", StringComparison.Ordinal) ? code.Substring("pptL_".Length) : code;
    }

    /// <summary>Une ligne (une entrée / un local selon la section) : cellules texte et images.</summary>
    public sealed class LignePppt
    {
        /// <summary>
        /// Text cells and raw cells are keyed by column suffix.
        /// </summary>
        private readonly Dictionary<string, string> _textes;
        private readonly Dictionary<string, string> _brutes;
        private readonly IReadOnlyList<string> _images;

        internal LignePppt(
            Dictionary<string, string> textes,
            Dictionary<string, string> brutes,
            IReadOnlyList<string> images)
        {
            _textes = textes;
            _brutes = brutes;
            _images = images;
        }

        /// <summary>Identifiants des images de la ligne.</summary>
        public IReadOnlyList<string> Images => _images;

        /// <summary>
        /// A row is empty only when it has no text, no raw value and no image.
        /// </summary>
        public bool EstVide => _textes.Count == 0 && _brutes.Count == 0 && _images.Count == 0;

        /// <summary>Texte de la cellule pour un suffixe de colonne ; null si cellule absente.</summary>
        public string Texte(string suffixe) => _textes.TryGetValue(suffixe, out var texte) ? texte : null;

        /// <summary>Valeur brute du dossier (code radio, chemin d'image) ; null si cellule non renseignée.</summary>
        public string Brute(string suffixe) => _brutes.TryGetValue(suffixe, out var valeur) ? valeur : null;

        /// <summary>Vrai lorsque la ligne porte une valeur textuelle pour cette colonne.</summary>
        public bool APourValeur(ColonnePppt colonne) => !string.IsNullOrEmpty(Texte(colonne.Suffixe));

        /// <summary>Copie de la ligne où le texte d'une cellule est ajouté ou remplacé.</summary>
        internal LignePppt Avec(ColonnePppt colonne, string texte)
        {
            // The dictionary is copied so the source row keeps its text, while the raw values and
            // images stay shared between both rows.
            var textes = new Dictionary<string, string>(_textes);
            // Date columns are stored as ISO text; a null text is stored as it is, without
            // conversion.
            textes[colonne.Suffixe] = colonne.EstDate && texte != null ? ColonnePpt.EnIso(texte) : texte;
            return new(textes, _brutes, _images);
        }
    }
}
