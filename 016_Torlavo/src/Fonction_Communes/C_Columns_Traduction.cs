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
}
