using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace Torlavo.ExtensionsBasiques.Pppt.Impression
{
    internal static class MetaDonnees
    {
        /// <summary>
        /// Lit, dans une description, la valeur de la clé sur la ligne
        /// portant le marqueur spécifié.
        /// Retourne null si absent.
        /// </summary>
        public static string Lire(string description, string marqueur, string cle)
        {
            if (string.IsNullOrEmpty(description))
            {
                return null;
            }
            char[] retours = { '\r', '\n' };
            string ligneMarqueur = null;
            // The split cuts at each return character separately, so CRLF endings leave empty
            // lines between the real ones. Only the first line that contains the marker is used.
            foreach (string ligne in description.Split(retours))
            {
                if (ligne.Contains(marqueur))
                {
                    ligneMarqueur = ligne;
                    break;
                }
            }
            if (ligneMarqueur == null)
            {
                return null;
            }
            char[] separateurs = { '\x20', '\x09' };
            // A key is written as "key::value" or as "key::" followed by the value in the next
            // word. A word that only starts with the key still matches, so "ab::" also matches key
            // "a" when read as "a" + "b::" is not possible. The first word starting with the
            // pattern wins.
            string pattern = cle + "::";
            string[] mots = ligneMarqueur.Split(separateurs);
            for (int i = 0; i < mots.Length; i++)
            {
                string mot = mots[i];
                if (!mot.StartsWith(pattern))
                {
                    continue;
                }
                if (mot.Length > pattern.Length)
                {
                    return mot.Substring(pattern.Length);
                }
                // The value after "key::" is the next word. Several spaces in a row give empty
                // words, so the value read can be empty.
                int suivant = i + 1;
                if (suivant < mots.Length)
                {
                    return mots[suivant];
                }
                return null;
            }
            return null;
        }
    }

    internal sealed class CatalogueModeles
    {
        private static readonly NumberFormatInfo FormatNombre = new NumberFormatInfo
        {
            NumberDecimalSeparator = "."
        };

        private readonly Dictionary<string, List<SectionModele>> _parVersion;

        public CatalogueModeles(IEnumerable<JToken> modeles)
        {
            _parVersion = new Dictionary<string, List<SectionModele>>(StringComparer.OrdinalIgnoreCase);
            // Models are ranked by revision, then by state, highest first. The first model met for
            // each version is kept, so the highest revision wins. A missing revision or state
            // counts as 0.
            foreach (JToken modele in modeles.OrderByDescending(c => Json.Entier(c, "revision")).ThenByDescending(s => Json.Entier(s, "etat")))
            {
                if (!_parVersion.ContainsKey(modele.Value<string>("version")))
                {
                    // Version keys are compared without regard to case. A model with no version
                    // throws here.
                    _parVersion[modele.Value<string>("version")] = modele.Value<JArray>("sections").Select(o => new SectionModele(o)).ToList();
                }
            }
        }

        /// <summary>Résout et structure une instance de PPPT.</summary>
        public FormulairePppt Resoudre(JToken instance)
        {
            JToken corps = Json.Objet(instance, "corps");
            string version = Json.Texte(instance, "version");
            if (version == null)
            {
                throw new PppAnomalieException("La maquette n'indique pas de version du PPPT.");
            }
            List<SectionModele> modele;
            if (!_parVersion.TryGetValue(version, out modele))
            {
                throw new PppAnomalieException(
                    "Modèle de PPPT introuvable pour la version \"" + version
                    + "\". Vérifiez que le catalogue des modèles officiels (CSV) couvre cette version.");
            }
            Dictionary<string, JToken> saisies = new Dictionary<string, JToken>();
            foreach (JToken section in Json.Tableau(corps, "sections"))
            {
                // If two sections have the same id, the last one wins.
                saisies[Json.Scalaire(section.Value<JToken>("id"))] = section;
            }
            // A catalogue section with no entry of the same id in the body is resolved empty.
            // Sections found only in the body are ignored.
            return new FormulairePppt(modele.Select(section => section.Resoudre(saisies.TryGetValue(section.Id, out JToken saisie) ? saisie : new JObject())).ToList());
        }

        /// <summary>Modèle officiel d'une section, tel que fourni par le catalogue ADEME.</summary>
        private sealed class SectionModele
        {
            private readonly string _code;
            private readonly string _titre;
            private readonly string _volet;
            private readonly string _groupe;
            private readonly bool _estCarte;
            private readonly List<ColonnePppt> _colonnes;
            private readonly string _identifiant;

            public SectionModele(JToken section)
            {
                _identifiant = section.Value<string>("id");
                // Columns are sorted in descending order by their "ligne" value, then by "label".
                // A column is a fixed column when its "col" names a key (colid), else a free one.
                _colonnes = Json.Tableau(section, "columns").OrderByDescending(c => c.Value<int>("ligne")).ThenByDescending(c => c.Value<int>("label")).Select(c => Colonne(Json.Texte(c.Value<JToken>("col"), "colid"), c.Value<JToken>("col"), Libelle(c.Value<JToken>("col")))).ToList();
                _code = Json.Texte(section, "code");
                if (_code == null)
                {
                    throw new PppAnomalieException("Le catalogue des modèles est incomplet : une section n'a pas de code.");
                }
                _titre = Json.Texte(section, "title");
                _volet = Volet(Json.Texte(section, "volet"));
                _groupe = Json.Texte(section, "groupe");
                _estCarte = Json.Booleen(section, "carte");
            }

            /// <summary>Titre visible d'une colonne.</summary>
            private static string Libelle(JToken colonne)
            {
                // The column title is taken from the first of these fields that is present and not
                // blank.
                return Json.Texte(colonne, "libellecode") ?? Json.Texte(colonne, "collabel") ?? Json.Texte(colonne, "colident") ?? Json.Texte(colonne, "colcode");
            }

            /// <summary>Volet affiché pour la section ; celui des valeurs techniques reste vide.</summary>
            private static string Volet(string volet)
            {
                return volet == "Valeurs techniques" ? "" : volet;
            }

            public string Id
            {
                get
                {
                    return _code;
                }
            }

            /// <summary>Section telle qu'elle sera portée au dossier : titres, volets et colonnes du catalogue, saisie dans les colonnes et dans les cartes.</summary>
            public SectionPppt Resoudre(JToken saisie)
            {
                List<LignePppt> lignes = new List<LignePppt>();
                if (_estCarte)
                {
                    List<ColonnePppt> colonnes = _colonnes;
                    if (colonnes.Count > 0)
                    {
                        Dictionary<string, ColonnePppt> parId = new Dictionary<string, ColonnePppt>(StringComparer.Ordinal);
                        foreach (ColonnePppt c in colonnes)
                        {
                            // If two columns share an id, the later one replaces the earlier.
                            parId[c.Id] = c;
                        }
                        foreach (JToken ligne in Json.Tableau(saisie, "values"))
                        {
                            lignes.Add(Ligne(ligne, parId, colonnes));
                        }
                    }
                }
                else
                {
                    Dictionary<string, JToken> saisies = new Dictionary<string, JToken>(StringComparer.Ordinal);
                    foreach (JToken valeur in Json.Tableau(saisie, "values"))
                    {
                        // Values without a code are filed under the empty string, and a repeated
                        // code keeps the last value.
                        saisies[Json.Texte(valeur, "code") ?? ""] = valeur;
                    }

                    // A column's values go down the rows: the n-th value of each column makes row n.
                    List<Dictionary<string, string>> rangs = new List<Dictionary<string, string>>();
                    foreach (ColonnePppt colonne in _colonnes)
                    {
                        List<string> valeurs = new List<string>();
                        // A column with no entered values gets no row at all.
                        foreach (JToken valeur in Json.Tableau(colonne.Id != null ? saisie.Value<JToken>(colonne.Id) : null, "values"))
                        {
                            valeurs.Add(Json.Texte(valeur, "value"));
                        }

                        JToken valeurSaisie;
                        // A column without values down the rows takes the value entered under its
                        // code, in the first row; with neither it stays empty.
                        if (valeurs.Count == 0 && saisies.TryGetValue(colonne.Id, out valeurSaisie))
                        {
                            valeurs.Add(Json.Texte(valeurSaisie, "value"));
                        }
                        for (int rang = 0; rang < valeurs.Count; rang++)
                        {
                            if (rangs.Count <= rang)
                            {
                                rangs.Add(new Dictionary<string, string>(StringComparer.Ordinal));
                            }
                            if (valeurs[rang] != null)
                            {
                                rangs[rang][colonne.Suffixe] = Formater(colonne, valeurs[rang]);
                            }
                        }
                    }
                    lignes.AddRange(rangs.Select(valeurs => Enregistrement(valeurs, _colonnes)));
                }
                return new SectionPppt(
                    _code, _titre, _volet, _groupe,
                    _estCarte,
                    _colonnes,
                    lignes);
            }

            /// <summary>Ligne d'une section à cartes : un champ reconnu par son identifiant est porté par sa colonne, les autres par leur colonne libre.</summary>
            private static LignePppt Ligne(JToken ligne, Dictionary<string, ColonnePppt> parId, List<ColonnePppt> colonnes)
            {
                Dictionary<string, string> valeurs = new Dictionary<string, string>(StringComparer.Ordinal);
                List<string> colonnesLibres = new List<string>();
                foreach (JToken champ in Json.Tableau(ligne, "fields"))
                {
                    string id = Json.Texte(champ, "id");
                    ColonnePppt colonne;
                    if (id != null && parId.TryGetValue(id, out colonne) && colonne.Id != null)
                    {
                        valeurs[colonne.Suffixe] = Formater(colonne, Json.Scalaire(champ.Value<JToken>("current")));
                        continue;
                    }
                    JToken col = champ.Value<JToken>("col");
                    string colid = Json.Texte(col, "colid");
                    // A free column's value is stored only from the second field that names it.
                    // The first field only records the column, and every later store also adds the
                    // field's "conso1", or an empty string when it has none.
                    if (colonnesLibres.Contains(colid))
                    {
                        valeurs[colid] = Formater(null, Json.Scalaire(champ.Value<JToken>("current")));
                        colonnesLibres.Add(Json.Texte(champ, "conso1") ?? "");
                    }
                    else
                    {
                        colonnesLibres.Add(colid ?? "");
                    }
                }
                return Enregistrement(valeurs, colonnes);
            }

            /// <summary>La ligne de ces valeurs, rangées par suffixe ; celles des colonnes d'images sont aussi ses images.</summary>
            private static LignePppt Enregistrement(Dictionary<string, string> valeurs, List<ColonnePppt> colonnes)
            {
                List<string> images = colonnes.Where(colonne => colonne.EstImage && valeurs.ContainsKey(colonne.Suffixe)).Select(colonne => valeurs[colonne.Suffixe]).ToList();
                return new LignePppt(valeurs, new Dictionary<string, string>(valeurs, StringComparer.Ordinal), images);
            }

            /// <summary>Saisie formatée telle que portée au dossier.</summary>
            private static string Formater(ColonnePppt colonne, string valeur)
            {
                return valeur;
            }

            /// <summary>Modèle de colonne : colonne fixe lorsqu'elle porte une clé, colonne libre de saisie lorsqu'elle n'en porte pas.</summary>
            private static ColonnePppt Colonne(string id, JToken colonne, string libelle)
            {
                // The code (colcode) gives the suffix that the rows are read by; the value and entry
                // types and the description (its "3pt-field|" line) tell what the column holds.
                return new ColonnePppt(id == null ? "saisie;;" + libelle : id, Json.Texte(colonne, "colcode") ?? id ?? libelle, libelle,
                    Json.Entier(colonne, "typevaleur"), Json.EntierOuNul(colonne, "typesaisie"), Json.Texte(colonne, "description"));
            }
        }
    }

    internal static class Json
    {
        /// <summary>Analyse une instance JSON ; null lorsqu'elle est vide.</summary>
        public static JObject Charger(string json)
        {
            if (string.IsNullOrWhiteSpace(json))
            {
                return null;
            }
            try
            {
                // A body whose top level is not an object also raises JsonReaderException, which
                // becomes the same exception as a parse error.
                return JObject.Parse(json);
            }
            catch (JsonException exception)
            {
                throw new PppAnomalieException("Le PPPT saisi n'est pas un JSON exploitable : " + exception.Message);
            }
        }

        public static JToken Objet(JToken parent, string nom)
        {
            JToken valeur = Enfant(parent, nom);
            // An absent or non-object body is always refused. The message names the body even when
            // another member is missing.
            if (valeur == null || valeur.Type != JTokenType.Object)
            {
                throw new PppAnomalieException("Le PPPT saisi ne comporte pas de corps de formulaire.");
            }
            return valeur;
        }

        public static IEnumerable<JToken> Tableau(JToken parent, string nom)
        {
            JToken valeur = Enfant(parent, nom);
            return valeur == null || valeur.Type != JTokenType.Array ? Enumerable.Empty<JToken>() : valeur;
        }

        public static string Texte(JToken parent, string nom)
        {
            JToken valeur = Enfant(parent, nom);
            // Any token type is turned into text. Blank text counts as absent, so a
            // whitespace-only value reads as null.
            return valeur == null || string.IsNullOrWhiteSpace(valeur.ToString()) ? null : valeur.ToString();
        }

        public static int Entier(JToken parent, string nom)
        {
            return EntierOuNul(parent, nom) ?? 0;
        }

        public static int? EntierOuNul(JToken parent, string nom)
        {
            // A value that cannot be read as an integer throws instead of returning null.
            return Enfant(parent, nom)?.Value<int?>();
        }

        public static bool Booleen(JToken parent, string nom)
        {
            JToken valeur = Enfant(parent, nom);
            if (valeur == null)
            {
                return false;
            }
            string texte = valeur.ToString().Trim().ToLowerInvariant();
            // Accepts "true", "c", "1" and "-1", with any case and surrounding spaces. Every other
            // value reads as false.
            return texte == "true" || texte == "c" || texte == "1" || texte == "-1";
        }

        /// <summary>Valeur scalaire d'un jeton, sans guillemets supplémentaires pour les chaînes.</summary>
        public static string Scalaire(JToken valeur)
        {
            if (valeur == null) { return null; }
            return valeur.Type == JTokenType.String ? valeur.Value<string>() : valeur.ToString();
        }

        /// <summary>Enfant direct d'un objet JSON par son nom.</summary>
        private static JToken Enfant(JToken parent, string nom)
        {
            JObject objet = parent as JObject;
            // A non-object parent, such as an array or null, has no children, so every reader
            // above gets its default result.
            return objet != null ? objet[nom] : null;
        }
    }
}
