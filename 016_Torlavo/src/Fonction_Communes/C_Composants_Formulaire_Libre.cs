/*
 * Describes the controls of a free-form form. VBNet_Creator_Type names the control kinds as
 * strings. Each C_Composants_Formulaire_Libre pairs stored text (key, kind, panel, name, location,
 * size, text, value, default, formula, font size and codes) with the live Control in Composant.
 * Several members read or write Composant directly: setting Composant_Location, Set_Location and
 * Set_Size. Composant must therefore be assigned before any of them runs. The static methods take
 * the list by ref, so they work on the caller's own list variable.
 */
namespace Torlavo.Fonction_Communes
{
  using System;
  using System.Collections.Generic;
  using System.Drawing;
  using System.Windows.Forms;

  /// <summary>
  /// Control kind names as static fields, not constants, so any code can reassign them for the
  /// whole process.
  /// </summary>
  public class VBNet_Creator_Type
  {
    public static string CheckBox = "CheckBox";
    public static string Pointer = "Pointer";
    public static string RadioButton = "RadioButton";
    public static string ComboBox = "ComboBox";
    public static string TextBox = "TextBox";
    public static string Label = "Label";
    public static string DTGV = "DTGV";
    public static string PictureBox = "PictureBox";
    public static string Button = "Button";
  }

  /// <summary>
  /// One control of a free-form form; its text properties store what they are given, except
  /// Composant_Name and Composant_Location, whose setters also fill private fields.
  /// </summary>
  public class C_Composants_Formulaire_Libre
  {
    string _ClefComposant;
    string _Composant_Type;
    string _Composant_Panel_Num;
    int _Composant_Panel_Num_Int;
    int _Composant_TabIndex;
    string _Composant_Name;
    string _Composant_Location;
    double _Composant_Location_Double;
    string _Composant_Size;
    string _Composant_Text;
    string _Composant_Value;
    string _Composant_ValueDefault;
    string _Composant_Formule;
    string _Composant_FontSize;
    string _Composant_CodeImpression;
    string _Composant_CodeVariable;
    string _Composant_CodeDeroullant;
    public bool HandelerCreated;

    // Instance du composant pour CE modèle.
    public System.Windows.Forms.Control Composant;
    /// <summary>
    /// Starts null, unlike a list created with the object, and stays null until a caller assigns
    /// it.
    /// </summary>
    public List<string> Composant_CodeDeroullant_Liste;
    int name_int;
    string name_string;
    /// <summary>
    /// Pixel coordinates copied from Composant when Composant_Location is set; nothing here updates
    /// them when the control moves later.
    /// </summary>
    int _position_y;
    int _position_x;

    // ***** fonctions & procédures *****

    static public void Trier_Onglets(ref List<C_Composants_Formulaire_Libre> _liste)
    {
    }

    static public void Trier_Tabulations(ref List<C_Composants_Formulaire_Libre> _liste)
    {
    }

    public C_Composants_Formulaire_Libre()
    {
    }

    public C_Composants_Formulaire_Libre(C_Composants_Formulaire_Libre _old_C_Composants_Formulaire_Libre)
    {
    }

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

    public string Composant_Type
    {
      get
      {
        return this._Composant_Type;
      }
      set
      {
        this._Composant_Type = value;
      }
    }

    public string Composant_Panel_Num
    {
      get
      {
        return this._Composant_Panel_Num;
      }
      set
      {
        this._Composant_Panel_Num = value;
      }
    }

    public string Composant_Name
    {
      get
      {
        return this._Composant_Name;
      }
      set
      {
        this._Composant_Name = value;
        // Also copied into name_string, so both hold the same name whenever it is set through this
        // property.
        this.name_string = value;
      }
    }

    public string Composant_Location
    {
      get
      {
        return this._Composant_Location;
      }
      set
      {
        // Stores the text first, then takes the position from Composant itself, not from the text.
        // For example, setting "10;20" while the control sits at (5, 7) keeps "10;20" and records
        // x=5, y=7. If Composant is null, reading Location throws NullReferenceException after the
        // text is already stored.
        this._Composant_Location = value;
        this._position_y = (int)this.Composant.Location.Y;
        this._position_x = (int)this.Composant.Location.X;
      }
    }

    public string Composant_Size
    {
      get
      {
        return this._Composant_Size;
      }
      set
      {
        this._Composant_Size = value;
      }
    }

    public string Composant_FontSize
    {
      get
      {
        return this._Composant_FontSize;
      }
      set
      {
        this._Composant_FontSize = value;
      }
    }

    public string Composant_Text
    {
      get
      {
        return this._Composant_Text;
      }
      set
      {
        this._Composant_Text = value;
      }
    }

    public string Composant_Value
    {
      get
      {
        return this._Composant_Value;
      }
      set
      {
        this._Composant_Value = value;
      }
    }

    public string Composant_ValueDefault
    {
      get
      {
        return this._Composant_ValueDefault;
      }
      set
      {
        this._Composant_ValueDefault = value;
      }
    }

    public string Composant_Formule
    {
      get
      {
        return this._Composant_Formule;
      }
      set
      {
        this._Composant_Formule = value;
      }
    }

    public string Composant_CodeImpression
    {
      get
      {
        return this._Composant_CodeImpression;
      }
      set
      {
        this._Composant_CodeImpression = value;
      }
    }

    public string Composant_CodeVariable
    {
      get
      {
        return this._Composant_CodeVariable;
      }
      set
      {
        this._Composant_CodeVariable = value;
      }
    }

    public string Composant_CodeDeroullant
    {
      get
      {
        return this._Composant_CodeDeroullant;
      }
      set
      {
        this._Composant_CodeDeroullant = value;
      }
    }

    public int Composant_TabIndex
    {
      get
      {
        return this._Composant_TabIndex;
      }
      set
      {
        // Stores the value as given, so reading the property back returns what was written.
        this._Composant_TabIndex = value;
      }
    }

    static public void Trier_Composants(ref List<C_Composants_Formulaire_Libre> _liste)
    {
    }

    static public void Trier_Composants_position(ref List<C_Composants_Formulaire_Libre> _liste)
    {
    }

    /// <summary>
    /// Returns true for every instance, whatever its Composant_Type.
    /// </summary>
    public bool HaveButtonforChoices()
    {
      return true;
    }

    /// <summary>
    /// Returns Point.Empty, that is (0, 0), without reading Composant.
    /// </summary>
    public Point Get_Location()
    {
      return Point.Empty;
    }

    public void MAJ_Value_Composant()
    {
    }

    /// <summary>
    /// Builds a new Point from the given X and Y for Composant, which must not be null. It leaves
    /// the Composant_Location text and _position_x/_position_y unchanged, so they keep their values
    /// from the last Composant_Location set.
    /// </summary>
    public void Set_Location(Point _Point)
    {
      this.Composant.Location = new Point(_Point.X, _Point.Y);
    }

    /// <summary>
    /// Returns Size.Empty, 0 by 0, without reading Composant.
    /// </summary>
    public System.Drawing.Size Get_Size()
    {
      return System.Drawing.Size.Empty;
    }

    /// <summary>
    /// Writes Composant.Size directly and leaves the Composant_Size text unchanged, so the two can
    /// differ until that text is set again.
    /// </summary>
    public void Set_Size(System.Drawing.Size _Size)
    {
      this.Composant.Size = new System.Drawing.Size(_Size.Width, _Size.Height);
    }

    /// <summary>
    /// Returns string.Empty for any list and type, whatever names the list already holds.
    /// </summary>
    public static string Determiner_Prochain_Name(List<C_Composants_Formulaire_Libre> _liste, string _Type_Composant)
    {
      return string.Empty;
    }
  }
}
