using System.Collections.Generic;
using System.Linq;

namespace Torlavo.ExtensionsBasiques.Pppt.Impression;

/// <summary>Une fiche de champs <c>Libelle: Valeur</c>, à l'ordre déclaré.</summary>
public sealed class FicheGeneree : BlocGenere
{
    /// <summary>Champs de la fiche, à leur ordre déclaré.</summary>
    private readonly IReadOnlyList<ChampGenere> champs;

    /// <summary>Crée une fiche à partir de champs libellés.</summary>
    /// <param name="champs">Les champs de la fiche, à leur ordre déclaré.</param>
    public FicheGeneree(IEnumerable<ChampGenere> champs)
    {
        // The fields are copied once, in declared order, and that order is the one Champs and
        // Cellules return. A null input gives a form with no fields.
        this.champs = (champs ?? Enumerable.Empty<ChampGenere>()).ToArray();
    }

    /// <summary>Les champs de la fiche.</summary>
    public IReadOnlyList<ChampGenere> Champs => champs;

    /// <summary>Les cellules portées par la fiche, à plat, pour la liaison.</summary>
    public override IEnumerable<CelluleRapport> Cellules => 
        from champ in champs
        select champ.Valeur;
}
