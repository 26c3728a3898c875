using System;
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json.Linq;

namespace Torlavo.ExtensionsBasiques.Pppt.Impression;

/// <summary>Portée typée d'un document : ses blocs ordonnés et ses cellules par lesquelles le lieur les relie.</summary>
public sealed class BlocRapport
{
    /// <summary>Code du document visé.</summary>
    private readonly string code;
    /// <summary>Les blocs, à l'ordre des variables de gabarit.</summary>
    private readonly IReadOnlyList<System.Collections.Generic.KeyValuePair<string, string>> balises;
    /// <summary>Tableaux portés par le document.</summary>
    private readonly IReadOnlyList<TableauRapport> tableaux;
    /// <summary>Insertions de documents attendues par le document.</summary>
    private readonly IReadOnlyList<InsertionRapport> insertions;

    /// <summary>Crée une portée avec ses blocs et ses tableaux.</summary>
    /// <param name="code">Le code du document visé.</param>
    /// <param name="balises">Les blocs ordonnés à lier.</param>
    /// <param name="tableaux">Les tableaux liés au document.</param>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public BlocRapport(string code, IEnumerable<KeyValuePair<string, string>> balises, IReadOnlyList<TableauRapport> tableaux) : this(code, balises, tableaux, Array.Empty<InsertionRapport>())
    {
    }

    /// <summary>Crée une portée avec ses blocs, tableaux et insertions attendues.</summary>
    /// <param name="code">Le code du document visé.</param>
    /// <param name="balises">Les blocs ordonnés à lier.</param>
    /// <param name="tableaux">Les tableaux liés au document.</param>
    /// <param name="insertions">Les insertions de documents attendues ; vide pour un document courant.</param>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public BlocRapport(string code, IEnumerable<KeyValuePair<string, string>> balises, IReadOnlyList<TableauRapport> tableaux, IReadOnlyList<InsertionRapport> insertions)
    {
        // The code is stored as given, null included.
        this.code = code;
        // The tags are copied and keep their given order. Duplicate keys are kept, since this is a
        // list and not a dictionary.
        this.balises = (balises ?? Enumerable.Empty<KeyValuePair<string, string>>()).ToArray();
        // Unlike the tags, tableaux and insertions are not copied: the caller's list instance is
        // kept, so later changes to it show through. Null becomes an empty array.
        this.tableaux = tableaux ?? Array.Empty<TableauRapport>();
        this.insertions = insertions ?? Array.Empty<InsertionRapport>();
    }

    /// <summary>Le code du document.</summary>
    public string Code => code;

    /// <summary>Les blocs ordonnés.</summary>
    public IReadOnlyList<System.Collections.Generic.KeyValuePair<string, string>> Balises => balises;

    /// <summary>Les tableaux portés par le document.</summary>
    public IReadOnlyList<TableauRapport> Tableaux => tableaux;

    /// <summary>Les insertions de documents attendues par le document.</summary>
    public IReadOnlyList<InsertionRapport> Insertions => insertions;

    /// <summary>Les chemins d'images de la portée.</summary>
    public IEnumerable<string> Images => 
        from balise in Balises
        select balise.Value ?? "";
}
