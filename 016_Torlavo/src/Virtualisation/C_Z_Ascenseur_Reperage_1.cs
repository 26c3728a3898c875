/*
 * Holds one string under ClefComposant and nine more under Data_1 to Data_9, each kept in its own
 * private field and exposed unchanged through a get/set property, with no logic linking the
 * values.
 */
using Microsoft.VisualBasic.CompilerServices;

#nullable disable
namespace Torlavo.Virtualisation
{
  public class C_Z_Ascenseur_Reperage_1
  {
    /// <summary>
    /// Every field starts as null until its setter runs, and with nullable checks disabled the
    /// compiler warns about no null read or stored.
    /// </summary>
    private string _ClefComposant;
    private string _Data_1;
    private string _Data_2;
    private string _Data_3;
    private string _Data_4;
    private string _Data_5;
    private string _Data_6;
    private string _Data_7;
    private string _Data_8;
    private string _Data_9;

    /// <summary>
    /// The setter stores any value, including null or an empty string, with no check against the
    /// Data fields.
    /// </summary>
    public string ClefComposant
    {
      get
      {
        return this._ClefComposant;
      }
      set
      {
        this._ClefComposant = value;
      }
    }

    /// <summary>
    /// Data_1 through Data_9 share one pattern: the getter returns exactly what the last set
    /// stored, and no setter raises a change event.
    /// </summary>
    public string Data_1
    {
      get
      {
        return this._Data_1;
      }
      set
      {
        this._Data_1 = value;
      }
    }

    public string Data_2
    {
      get
      {
        return this._Data_2;
      }
      set
      {
        this._Data_2 = value;
      }
    }

    public string Data_3
    {
      get
      {
        return this._Data_3;
      }
      set
      {
        this._Data_3 = value;
      }
    }

    public string Data_4
    {
      get
      {
        return this._Data_4;
      }
      set
      {
        this._Data_4 = value;
      }
    }

    public string Data_5
    {
      get
      {
        return this._Data_5;
      }
      set
      {
        this._Data_5 = value;
      }
    }

    public string Data_6
    {
      get
      {
        return this._Data_6;
      }
      set
      {
        this._Data_6 = value;
      }
    }

    public string Data_7
    {
      get
      {
        return this._Data_7;
      }
      set
      {
        this._Data_7 = value;
      }
    }

    public string Data_8
    {
      get
      {
        return this._Data_8;
      }
      set
      {
        this._Data_8 = value;
      }
    }

    public string Data_9
    {
      get
      {
        return this._Data_9;
      }
      set
      {
        this._Data_9 = value;
      }
    }
  }
}
