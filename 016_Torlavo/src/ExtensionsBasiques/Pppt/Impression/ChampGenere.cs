namespace Torlavo.ExtensionsBasiques.Pppt.Impression;

/// <summary>Un champ libellé d'une fiche tabulaire.</summary>
public sealed class ChampGenere
{
    /// <summary>Libellé du champ.</summary>
    private readonly string libelle;
    /// <summary>Valeur du champ.</summary>
    private readonly CelluleRapport valeur;

    /// <summary>Crée un champ libellé.</summary>
    /// <param name="libelle">Le libellé du champ.</param>
    /// <param name="valeur">La valeur du champ.</param>
    public ChampGenere(string libelle, CelluleRapport valeur)
    {
        // The value cell is kept by reference, so Cellules on the owning form returns this same
        // instance for binding.
        this.libelle = libelle;
        this.valeur = valeur;
    }

    /// <summary>Le libellé du champ.</summary>
    public string Libelle => libelle;

    /// <summary>La valeur du champ.</summary>
    public CelluleRapport Valeur => valeur;
}
