using System.Collections.Generic;
using System.Linq;

namespace Torlavo.ExtensionsBasiques.Pppt.Impression;

/// <summary>Insertion d'un document existant, avec les blocs qu'elle exige.</summary>
public sealed class InsertionRapport
{
    /// <summary>Repère (nom de variable) des espaces réservés que remplit cette insertion.</summary>
    private readonly string repere;
    /// <summary>Blocs qu'exige l'insertion.</summary>
    private readonly IReadOnlyList<BlocGenere> blocs;

    /// <summary>Crée une insertion de document typée.</summary>
    /// <param name="repere">Repère des espaces réservés remplis par l'insertion.</param>
    /// <param name="blocs">Les blocs requis par l'insertion.</param>
    public InsertionRapport(string repere, IEnumerable<BlocGenere> blocs)
    {
        this.repere = repere;
        // The blocks are copied into an array, so the insertion does not see later changes to the
        // caller's sequence. Null gives no blocks.
        this.blocs = (blocs ?? Enumerable.Empty<BlocGenere>()).ToArray();
    }

    /// <summary>Le repère des espaces réservés remplis par l'insertion.</summary>
    public string Repere => repere;

    /// <summary>Les blocs requis par l'insertion.</summary>
    public IReadOnlyList<BlocGenere> Blocs => blocs;
}
