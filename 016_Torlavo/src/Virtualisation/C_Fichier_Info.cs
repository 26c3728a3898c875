using Torlavo.Virtualisation.My;
using System.Data.Odbc;
using System.Windows.Forms;
using System.Drawing.Imaging;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Virtualisation
{
/// <summary>
/// Contient les infos de paramétrage du fichier ini.
/// </summary>
public class C_Fichier_Info
{

	//***************** Variables privées pour propriétés **********************//
	private string _Cheminrelatif_fichier;
	private string _clef_md5;

	//***** Propriétés ******//
	/// <summary>
	/// Chemin relatif du fichier sur le serveur web.
	/// </summary>
	public string Cheminrelatif_fichier
	{
		get
		{
			return _Cheminrelatif_fichier;
		}

		set
		{
			_Cheminrelatif_fichier = value;
		}
	}

	/// <summary>
	/// Empreinte MD5 du fichier pour la synchronisation.
	/// </summary>
	public string clef_md5
	{
		get
		{
			return _clef_md5;
		}

		set
		{
			_clef_md5 = value;
		}
	}
}
}
