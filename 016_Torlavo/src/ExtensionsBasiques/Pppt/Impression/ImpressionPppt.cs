using System;
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace Torlavo.ExtensionsBasiques.Pppt.Impression;

/// <summary>Jeton d'impression PPPt : référence du dossier, formulaire copropriété et résultats de simulations.</summary>
public sealed class ImpressionPppt
{
    /// <summary>Référence du dossier.</summary>
    private readonly string referenceDossier;
    /// <summary>Formulaire copropriété importé.</summary>
    private readonly FormulairePppt copropriete;
    /// <summary>Résultats de simulations.</summary>
    private readonly IReadOnlyList<ImmeublePppt> immeubles;

    /// <summary>Jeton d'impression pour le contexte copropriété.</summary>
    /// <param name="referenceDossier">Référence métier du dossier (nom de fichier Excel).</param>
    /// <param name="copropriete">Résultat d'import du formulaire copropriété.</param>
    /// <param name="immeubles">Résultats de simulations immeuble.</param>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    private ImpressionPppt(string referenceDossier, FormulairePppt copropriete, IReadOnlyList<ImmeublePppt> immeubles)
    {
        // Only the reference gets a non-null default. The co-ownership form may stay null, for
        // example in the empty token.
        this.referenceDossier = referenceDossier ?? "";
        this.copropriete = copropriete;
        // The simulation results list is kept as the caller's instance, or an empty array when
        // null.
        this.immeubles = immeubles ?? Array.Empty<ImmeublePppt>();
    }

    /// <summary>Référence métier du dossier.</summary>
    public string ReferenceDossier => referenceDossier;

    /// <summary>Résultat d'import du formulaire copropriété.</summary>
    public FormulairePppt Copropriete => copropriete;

    /// <summary>Résultats de simulations immeuble.</summary>
    public IReadOnlyList<ImmeublePppt> Immeubles => immeubles;

    /// <summary>Construit un jeton vide.</summary>
    /// <returns>Le jeton vide.</returns>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static ImpressionPppt Vide()
    {
        // This is the fallback for blank input or a malformed document: empty reference, no form,
        // no buildings.
        return new ImpressionPppt(null, null, Array.Empty<ImmeublePppt>());
    }

    /// <summary>Lit un JSON d'impression.</summary>
    /// <param name="json">Le JSON à lire.</param>
    /// <returns>Le jeton d'impression PPPt, ou un jeton vide sur erreur de format.</returns>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static ImpressionPppt Lire(string json)
    {
        // Null, empty or whitespace-only input returns the empty token without trying to parse.
        if (string.IsNullOrWhiteSpace(json))
        {
            return Vide();
        }

        try
        {
            // Any parse failure here is a JsonException, caught below, so bad input yields the
            // empty token and is never thrown to the caller.
            JObject racine = JObject.Parse(json);

            FormulairePppt copropriete = null;
            if (racine["copropriete"] != null)
            {
                // A malformed co-ownership form is ignored on its own: the rest of the file is
                // still read and the form stays null.
                try
                {
                    copropriete = FormulairePppt.Lire(racine["copropriete"].ToString(Formatting.None));
                }
                catch (JsonException)
                {
                }
            }

            // The model catalogue and the saved syntheses both come from the node read from the
            // file, which may be null.
            CatalogueModeles modeles = CatalogueModeles.Depuis(copropriete?.Document);
            SynthesesEnregistrees syntheses = SynthesesEnregistrees.Lire(copropriete?.Document);

            List<ImmeublePppt> immeubles = new List<ImmeublePppt>();
            // A missing "immeubles" node, or one that is not an array, gives a token with no
            // buildings.
            if (racine["immeubles"] is JArray immArr)
            {
                immeubles.Capacity = immArr.Count;
                foreach (var imm in immArr)
                {
                    immeubles.Add(LireImmeuble(imm, modeles, syntheses));
                }
            }

            // Buildings are sorted by rank, and a missing rank counts as 0. LINQ orderby is
            // stable, so buildings of equal rank keep their file order, e.g. ranks 2, 0, 0 read as
            // the second, third, then first building.
            return new ImpressionPppt(
                (string)racine["referenceDossier"],
                copropriete,
                (from i in immeubles
                 orderby i.Rang
                 select i).ToArray());
        }
        catch (JsonException)
        {
            // Only JSON errors lead back to the empty token. Other exceptions from readers or
            // catalogues still propagate.
            return Vide();
        }
    }

    /// <summary>Lit un immeuble d'impression.</summary>
    /// <param name="noeud">Le noeud immeuble à lire.</param>
    /// <param name="modeles">Catalogue des modèles importés.</param>
    /// <param name="syntheses">Catalogue des synthèses enregistrées.</param>
    /// <returns>Le modèle immeuble.</returns>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    private static ImmeublePppt LireImmeuble(JToken noeud, CatalogueModeles modeles, SynthesesEnregistrees syntheses)
    {
        string identifiant = (string)noeud["identifiant"];
        string nom = (string)noeud["nom"];
        // A missing or null rank reads as 0. A value that cannot convert to an integer throws
        // instead.
        int rang = (int?)noeud["rang"] ?? 0;

        FormulairePppt formulaire = null;
        // A form node that cannot be read leaves the building without a form, without failing the
        // whole building.
        if (noeud["formulaire"] is JToken jFormulaire)
        {
            try
            {
                formulaire = FormulairePppt.Lire(jFormulaire.ToString(Formatting.None));
            }
            catch (JsonException)
            {
            }
        }

        List<ScenarioPppt> scenarios = new List<ScenarioPppt>();
        // A missing scenario list gives a building with no scenarios.
        if (noeud["scenarios"] is JArray scenArr)
        {
            scenarios.Capacity = scenArr.Count;
            foreach (var scen in scenArr)
            {
                scenarios.Add(LireScenario(scen, modeles));
            }
        }

        // Only non-excluded scenarios go into the synthesis, ordered by Mesure from highest to
        // lowest. The building itself still keeps every scenario, excluded ones included.
        String syntheseScenarios = syntheses.Generer(from s in scenarios
            where !s.Exclu
            orderby s.Mesure descending
            select s);

        return new ImmeublePppt(identifiant, nom, rang, formulaire, scenarios, syntheseScenarios);
    }

    /// <summary>Lit un scénario de simulation.</summary>
    /// <param name="noeud">Le noeud scénario à lire.</param>
    /// <param name="modeles">Catalogue des modèles importés.</param>
    /// <returns>Le modèle scénario.</returns>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    private static ScenarioPppt LireScenario(JToken noeud, CatalogueModeles modeles)
    {
        var identifiant = (string)noeud["identifiant"];
        var nom = (string)noeud["nom"];
        var rang = (int?)noeud["rang"] ?? 0;
        // Only an explicit true makes the scenario active. A missing or null value, or false,
        // reads as inactive.
        var actif = (bool?)noeud["actif"] == true;

        // Exclusion defaults to false when the node is missing or null.
        bool exclu = (noeud["exclu"] is JToken je && (je.ToObject<bool?>() ?? false));
        // The maximum is read from a JSON integer or floating-point token. Any other token gives
        // null.
        decimal? maximale = noeud["maximale"] is JToken jMx && (jMx.Type == JTokenType.Float || jMx.Type == JTokenType.Integer)
            ? jMx.ToObject<decimal?>()
            : null;

        FormulairePppt formulaire = null;
        if (noeud["formulaire"] is JToken jFormulaire)
        {
            try
            {
                // A malformed scenario form is dropped and left null. The synthesis below then
                // receives null.
                formulaire = FormulairePppt.Lire(jFormulaire.ToString(Formatting.None));
            }
            catch (JsonException)
            {
            }
        }

        // The model is resolved from model, typology and envelope, each of which may be null if
        // absent from the node.
        ModelePppt modele = modeles.Resoudre(
            (string)noeud["modele"],
            (string)noeud["typologie"],
            (string)noeud["enveloppe"]);

        // The hash node is passed as is and may be null when the key is absent.
        HachagePppt empreinte = HachagePppt.Lire(noeud["hachage"]);

        SyntheseScenarioPppt synthese = SyntheseScenarioPppt.Generer(formulaire);

        return new ScenarioPppt(identifiant, nom, rang, modele, formulaire, actif, empreinte, synthese, exclu, maximale);
    }
}
