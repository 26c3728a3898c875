using System.Collections.Generic;

namespace Torlavo.ExtensionsBasiques.Pppt.Impression;

/// <summary>Une image générée.</summary>
public sealed class ImageGeneree : BlocGenere
{
    /// <summary>Chemin de l'image générée.</summary>
    private readonly string image;

    /// <summary>Crée une image générée.</summary>
    /// <param name="image">Chemin de l'image.</param>
    public ImageGeneree(string image)
    {
        // The path is stored unchecked, and a null path still yields one cell through Cellules.
        this.image = image;
    }

    /// <summary>Le chemin de l'image.</summary>
    public string Image => image;

    /// <summary>Les cellules d'une image servent à lier son chemin.</summary>
    public override IEnumerable<CelluleRapport> Cellules => new CelluleRapport[] { new TexteCellule(image) };
}
