namespace Torlavo.ExtensionsBasiques.Pppt.Impression;

/// <summary>Un paragraphe de texte généré.</summary>
public sealed class TexteGenere : BlocGenere
{
    /// <summary>Le texte du paragraphe.</summary>
    private readonly string texte;

    /// <summary>Crée un paragraphe de texte généré.</summary>
    /// <param name="texte">Le texte du paragraphe.</param>
    public TexteGenere(string texte)
    {
        // The text is stored as given, so a null paragraph stays null for whoever renders it.
        this.texte = texte;
    }

    /// <summary>Le texte du paragraphe généré.</summary>
    public string Texte => texte;
}
