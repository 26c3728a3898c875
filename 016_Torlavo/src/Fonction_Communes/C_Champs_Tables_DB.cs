/*
 * Describes database columns. C_Champs_Tables_DB_Types gives shared type names as plain strings,
 * and C_Champs_Tables_DB holds one column's name, type name, numeric type code, auto-increment
 * flag, flags, maximum length, precision and description. Each property reads and writes its
 * backing field directly, with no check, so values are kept exactly as given. An unset string
 * reads as null, an unset number as 0 and the flag as false.
 */
namespace Torlavo.Fonction_Communes
{
  using System.Windows.Forms;

  /// <summary>
  /// Static column type names; not readonly, so any code can reassign them.
  /// </summary>
  public class C_Champs_Tables_DB_Types
  {
    public static string _DATETIME = "DateTime";
    public static string _NUMAUTO = "NumAuto";
    public static string _NUMERIC = "Numeric";
    public static string _DOUBLE = "Double";
    public static string _BOOLEAN = "Boolean";
    public static string _OLE = "OLE";
    public static string _MEMO = "MEMO";
    public static string _TEXTE = "Texte";
  }

  public class C_Champs_Tables_DB
  {
    string _Nom_champs;
    string _Type_champs;
    bool _Type_AutoIncrement;
    /// <summary>
    /// Numeric type code kept beside the text type name in _Type_champs; nothing here keeps the two
    /// in step.
    /// </summary>
    int _Type_champs_int;
    string _Type_Flags;
    int _Type_Max_len;
    /// <summary>
    /// Precision of a numeric column; it reads 0 until set, the same as a column with no precision.
    /// </summary>
    int _Type_Num_precision;
    string _Type_Description;

    public string Nom_champs
    {
      get
      {
        return this._Nom_champs;
      }
      set
      {
        this._Nom_champs = value;
      }
    }

    public string Type_champs
    {
      get
      {
        return this._Type_champs;
      }
      set
      {
        this._Type_champs = value;
      }
    }

    public bool Type_AutoIncrement
    {
      get
      {
        return this._Type_AutoIncrement;
      }
      set
      {
        this._Type_AutoIncrement = value;
      }
    }

    public int Type_champs_int
    {
      get
      {
        return this._Type_champs_int;
      }
      set
      {
        this._Type_champs_int = value;
      }
    }

    public string Type_Flags
    {
      get
      {
        return this._Type_Flags;
      }
      set
      {
        this._Type_Flags = value;
      }
    }

    public int Type_Max_len
    {
      get
      {
        return this._Type_Max_len;
      }
      set
      {
        this._Type_Max_len = value;
      }
    }

    public int Type_Num_precision
    {
      get
      {
        return this._Type_Num_precision;
      }
      set
      {
        this._Type_Num_precision = value;
      }
    }

    public string Type_Description
    {
      get
      {
        return this._Type_Description;
      }
      set
      {
        this._Type_Description = value;
      }
    }
  }
}
