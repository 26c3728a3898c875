namespace Torlavo.ExtensionsBasiques.Pppt.Impression;

/// <summary>Un titre de document généré.</summary>
public sealed class TitreGenere : BlocGenere
{
    /// <summary>Le niveau de titre.</summary>
    private readonly NiveauTitre niveau;
    /// <summary>Le texte du titre généré.</summary>
    private readonly string texte;

    /// <summary>Crée un titre généré.</summary>
    /// <param name="niveau">Le niveau de titre.</param>
    /// <param name="texte">Le texte du titre.</param>
    public TitreGenere(NiveauTitre niveau, string texte)
    {
        // Neither argument is checked: a null text is stored and returned as null.
        this.niveau = niveau;
        this.texte = texte;
    }

    /// <summary>Le niveau de titre.</summary>
    public NiveauTitre Niveau => niveau;

    /// <summary>Le texte du titre généré.</summary>
    public string Texte => texte;
}
