namespace Torlavo.Fonction_Communes
{
  using System.Windows.Forms;

  /// <summary>
  /// Holds one column caption in French, English and Spanish.
  /// </summary>
  public class C_Columns_Traduction
	{
		// français
		public string Trad_FR;

		// Anglais
		public string Trad_US;

		// Espagnol
		public string Trad_ES;

    /// <summary>A grid column as C_Detail_Chiffrage_Batiprix.List_columns gives it: its caption, the
    /// property shown, and its share of the grid's width.</summary>
    public C_Columns_Traduction() { }
    public string Caption { get; set; }
    public string Fieldname { get; set; }
    public double Percent { get; set; }

    /// <summary>A grid column as the DPE 2020 costing and aid lists give it (List_columns): the field shown,
    /// its first caption, width, visibility and place, its menu, options, format and kind of cell.</summary>
    public string Columntype { get; set; }
    public string ColumnFirstdefaultCaption { get; set; }
    public string ColumnFirstdefaultwidth { get; set; }
    public bool ColumnFirstdefaultvisible { get; set; }
    public string DefaultDisplayIndex { get; set; }
    public bool ColumnShowColumnMenu { get; set; }
    public Enums.TeTetedefor ColumnOptions { get; set; }
    public string ColumnStringFormat { get; set; }
    public Enums.CaColumnDataTypes ColumnType { get; set; }

    public C_Columns_Traduction(string _Trad_FR, string _Trad_US, string _Trad_ES)
		{
		}

    /// <summary>
    /// The pair form of C_Contact.List_columns (a column of the base, the property it fills); like the
    /// three-language form above, it keeps nothing.
    /// </summary>
    public C_Columns_Traduction(string _Trad_FR, string _Trad_US)
		{
		}
	}

  /// <summary>The options of a grid column (C_Columns_Traduction.ColumnOptions, .ColumnType).</summary>
  public static class Enums
  {
    public enum TeTetedefor { QuitterToutesLesColonnes }

    /// <summary>Texte (0) is the kind of a column given none.</summary>
    public enum CaColumnDataTypes { Texte, System_DecimalEdit, System_CurrencyEdit }
  }
}
