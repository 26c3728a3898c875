/*
 * Holds one record of four text values: a departement, a minimum altitude, a maximum altitude and
 * a text. The empty constructor leaves all four null, and each property reads or writes its own
 * backing field.
 */
namespace Torlavo.Virtualisation;

public class C_DPE_Departements
{
	private string _Departement;

	/// <summary>
	/// Both altitudes are kept as strings, so comparing them as numbers means parsing them first.
	/// </summary>
	private string _altitude_mini;

	private string _altitude_maxi;

	private string _Text;

	public C_DPE_Departements()
	{
	}

	public C_DPE_Departements(string __Departement, string __altitude_mini, string __altitude_maxi, string __Text)
    {
		_Departement = __Departement;
		_altitude_mini = __altitude_mini;
		_altitude_maxi = __altitude_maxi;
		_Text = __Text;
    }

	public string Departement
	{
		get
		{
			return _Departement;
		}
		set
		{
			_Departement = value;
		}
	}

	public string altitude_mini
	{
		get
		{
			return _altitude_mini;
		}
		set
		{
			_altitude_mini = value;
		}
	}

	public string altitude_maxi
	{
		get
		{
			return _altitude_maxi;
		}
		set
		{
			_altitude_maxi = value;
		}
	}

	public string Text
	{
		get
		{
			return _Text;
		}
		set
		{
			_Text = value;
		}
	}
}
