/*
 * Has the same two-string shape as C_DPE_Donnant_sur_Justif: ref_parties and NomParties are set by
 * the two-argument constructor or stay null, and are read and written through plain properties.
 */
namespace Torlavo.Virtualisation;

public class C_DPE_Pas_Facture_Justif
{
	private string _ref_parties;

	private string _NomParties;

	public C_DPE_Pas_Facture_Justif()
    {
    }

	public C_DPE_Pas_Facture_Justif(string __ref_parties, string __NomParties)
    {
		_ref_parties = __ref_parties;
		_NomParties = __NomParties;
    }

	public string ref_parties
	{
		get
		{
			return _ref_parties;
		}
		set
		{
			_ref_parties = value;
		}
	}

	public string NomParties
	{
		get
		{
			return _NomParties;
		}
		set
		{
			_NomParties = value;
		}
	}
}
