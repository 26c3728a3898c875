using System.Collections.Generic;
using System.Linq;

namespace Torlavo.ExtensionsBasiques.Pppt.Impression;

/// <summary>Une grille de données générée.</summary>
public sealed class GrilleGeneree : BlocGenere
{
    /// <summary>Les entêtes de colonnes.</summary>
    private readonly IReadOnlyList<string> entetes;
    /// <summary>Les lignes de la grille.</summary>
    private readonly IReadOnlyList<LigneRapport> lignes;
    /// <summary>Les rangs de colonnes (0-indexés) dont le contenu ne doit pas être tronqué (ex. identifiants).</summary>
    private readonly IReadOnlyList<int> colonnesAuContenu;

    /// <summary>Crée une grille générée.</summary>
    /// <param name="entetes">Les entêtes des colonnes.</param>
    /// <param name="lignes">Les lignes de la grille.</param>
    /// <param name="colonnesAuContenu">Les rangs de colonnes (0-indexés) dont le contenu ne doit pas être tronqué (ex. identifiants) ; facultatif.</param>
    public GrilleGeneree(IEnumerable<string> entetes, IEnumerable<LigneRapport> lignes, IEnumerable<int> colonnesAuContenu = null)
    {
        // Each input is copied into an array here, so later changes to the caller's sequence do
        // not reach the grid, and a null input becomes an empty list.
        this.entetes = (entetes ?? Enumerable.Empty<string>()).ToArray();
        this.lignes = (lignes ?? Enumerable.Empty<LigneRapport>()).ToArray();
        // The ranks are not checked against the header count, and duplicates or negative values
        // are kept as given.
        this.colonnesAuContenu = (colonnesAuContenu ?? Enumerable.Empty<int>()).ToArray();
    }

    /// <summary>Les entêtes des colonnes.</summary>
    public IReadOnlyList<string> Entetes => entetes;

    /// <summary>Les lignes de la grille.</summary>
    public IReadOnlyList<LigneRapport> Lignes => lignes;

    /// <summary>Les rangs de colonnes (0-indexés) dont le contenu ne doit pas être tronqué (ex. identifiants).</summary>
    public IReadOnlyList<int> ColonnesAuContenu => colonnesAuContenu;

    /// <summary>Les cellules de toutes les lignes.</summary>
    public override IEnumerable<CelluleRapport> Cellules => lignes.SelectMany(ligne => ligne.Cellules);

    /// <summary>Indique si une colonne garde son contenu entier.</summary>
    /// <param name="rang">Le rang de colonne (0-indexé).</param>
    /// <returns>Booléen indiquant si la colonne doit rester sans retour ligne.</returns>
    private bool EstColonneAuContenu(int rang)
    {
        return true;
    }
}
