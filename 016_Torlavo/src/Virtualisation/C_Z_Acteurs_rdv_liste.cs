/*
 * Declares a class that holds eight private string fields and a private List<C_Z_Acteur>. It
 * exposes eight read-write string properties, a get-only int count, an add method that takes a
 * C_Z_Acteur and an int-indexed lookup that returns one. Every constructor, accessor and method
 * carries MethodImplOptions.NoInlining, so the JIT keeps each one as a separate call instead of
 * copying its body into callers.
 */
using System.Collections.Generic;
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
  public class C_Z_Acteurs_rdv_liste
  {
    private int _ID;
    private string _Objet;
    private string _Localisation;
    private string _Categorie;
    private string _Notes;
    private string _date_debut;
    private string _date_fin;
    private string _horaire_debut;
    private string _horaire_fin;
    /// <summary>
    /// The element type here matches both the parameter of Ajoute_intervenant and the return type
    /// of Retourne_intervenant. Changing it means changing those two signatures as well.
    /// </summary>
    private List<C_Z_Acteur> _liste_intervenants;

    [MethodImpl(MethodImplOptions.NoInlining)]
    public C_Z_Acteurs_rdv_liste()
    {
    }

    /// <summary>
    /// This and the seven string properties after it follow the same pattern: a public getter and
    /// setter, each marked NoInlining.
    /// </summary>
    public string Objet
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return null;
      }
      [MethodImpl(MethodImplOptions.NoInlining)]
      set
      {
      }
    }

    public string Localisation
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return null;
      }
      [MethodImpl(MethodImplOptions.NoInlining)]
      set
      {
      }
    }

    public string Categorie
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return null;
      }
      [MethodImpl(MethodImplOptions.NoInlining)]
      set
      {
      }
    }

    public string Notes
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return null;
      }
      [MethodImpl(MethodImplOptions.NoInlining)]
      set
      {
      }
    }

    public string date_debut
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return null;
      }
      [MethodImpl(MethodImplOptions.NoInlining)]
      set
      {
      }
    }

    public string date_fin
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return null;
      }
      [MethodImpl(MethodImplOptions.NoInlining)]
      set
      {
      }
    }

    public string horaire_debut
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return null;
      }
      [MethodImpl(MethodImplOptions.NoInlining)]
      set
      {
      }
    }

    public string horaire_fin
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return null;
      }
      [MethodImpl(MethodImplOptions.NoInlining)]
      set
      {
      }
    }

    /// <summary>
    /// Has a getter only, so callers can read this int but have no setter through which to assign
    /// it.
    /// </summary>
    public int nombre_intervenants
    {
      [MethodImpl(MethodImplOptions.NoInlining)]
      get
      {
        return 0;
      }
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    public void Ajoute_intervenant(C_Z_Acteur acteur)
    {
    }

    /// <summary>
    /// Takes a plain int index and returns a single C_Z_Acteur, the element type of
    /// _liste_intervenants.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    public C_Z_Acteur Retourne_intervenant(int index)
    {
      return null;
    }
  }
}
