/*
 * Holds what a drop-down menu needs: the service and table titles, the base and table names, the
 * names of the columns to read and of those to show, and an object. Both name lists start empty
 * rather than null, so a caller can add names at once. Assigning either list property replaces the
 * list itself, so a caller can pass in a shared list or null.
 */
namespace Torlavo.Fonction_Communes
{
  using System;
  using System.Collections.Generic;
  using System.Windows.Forms;

  public class C_Classe_MenuDeroulant
  {
    string _Titre_Prestation;
    string _Titre_Table;
    string _Nom_Base;
    string _Nom_Table;
    List<string> _Liste_NomsColonnes = new List<string>();
    List<string> _Liste_NomsColonnesAAfficher = new List<string>();
    /// <summary>
    /// Typed object, so any value fits and a reader must cast it back to its own type.
    /// </summary>
    object _Classe;
    public void Implementer_Classe(string __Nom_Base, string __Nom_Table, string[] __Liste_NomsColonnes, string[] __Liste_NomsColonnesAAfficher, ref object __Classe)
    {
    }

    public string Titre_Prestation
    {
      get
      {
        return this._Titre_Prestation;
      }
      set
      {
        this._Titre_Prestation = value;
      }
    }

    public string Titre_Table
    {
      get
      {
        return this._Titre_Table;
      }
      set
      {
        this._Titre_Table = value;
      }
    }

    public string Nom_Base
    {
      get
      {
        return this._Nom_Base;
      }
      set
      {
        this._Nom_Base = value;
      }
    }

    public string Nom_Table
    {
      get
      {
        return this._Nom_Table;
      }
      set
      {
        this._Nom_Table = value;
      }
    }

    /// <summary>
    /// Returns the held list, not a copy, so adding through the getter changes this object's list.
    /// </summary>
    public List<string> Liste_NomsColonnes
    {
      get
      {
        return this._Liste_NomsColonnes;
      }
      set
      {
        this._Liste_NomsColonnes = value;
      }
    }

    public List<string> Liste_NomsColonnesAAfficher
    {
      get
      {
        return this._Liste_NomsColonnesAAfficher;
      }
      set
      {
        this._Liste_NomsColonnesAAfficher = value;
      }
    }

    /// <summary>
    /// Unlike Implementer_Classe's ref parameter, this setter only stores the reference it is
    /// given.
    /// </summary>
    public Object Classe
    {
      get
      {
        return this._Classe;
      }
      set
      {
        this._Classe = value;
      }
    }
  }
}
