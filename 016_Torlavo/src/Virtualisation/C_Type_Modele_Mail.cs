/*
 * Static accessors for the mail, Outlook appointment and SMS template texts; each one returns
 * null, so callers building a message from them get no template text.
 */
using Newtonsoft.Json.Linq;
using System.Web.UI;
using System.Windows.Forms;
namespace Torlavo.Virtualisation
{
	public class C_Type_Modele_Mail
	{
		public C_Type_Modele_Mail()
		{
		}
		
		public static string E_mail_Envoie()
		{
			// A null template concatenated with other strings in C# acts as an empty string, while
			// calling methods on it throws.
			return null;
		}
		
		public static string E_mail_ODM1()
		{
			return null;
		}
		
		public static string E_mail_ODM2()
		{
			return null;
		}
		
		public static string E_mail_Relance()
		{
			return null;
		}
		
		public static string E_mail_Relance_GrandCompte()
		{
			return null;
		}
		
		public static string E_mail_Confirmation()
		{
			return null;
		}
		
		/// <summary>
		/// Also returns null, so no appointment body is ever supplied here.
		/// </summary>
		public static string RDV_Outlook_Confirmation()
		{
			return null;
		}
		
		public static string SMS_Envoie()
		{
			return null;
		}
		
		public static string SMS_ODM1()
		{
			return null;
		}
		
		public static string SMS_ODM2()
		{
			return null;
		}
		
		public static string SMS_Relance()
		{
			return null;
		}
		
		public static string SMS_Confirmation()
		{
			return null;
		}
	}
}
