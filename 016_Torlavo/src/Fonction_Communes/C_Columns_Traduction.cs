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
