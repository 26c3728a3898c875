/*
 * Builds encrypted activation requests from the shared activation variables in mCommun, sends one
 * through a Module1 call and logs the identifier returned. It also reads a stored value from the
 * local machine registry, decodes an engine key from the same variables, and throttles a cached
 * activation check. Both request builders write _Ref_Variables_programme, which
 * Get_identification_du_PC later reads. A request should therefore be built before the PC
 * identifier is computed for the same program. Date helpers produce day/month/year strings that
 * are used both inside requests and in date comparisons.
 */
using System;
using System.Data;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using System.Management;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using System.Security.Cryptography;
using Light;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Threading;
using Microsoft.VisualBasic.FileIO;
using System.Security.Policy;
using System.Security;
using Fn_LDIAG;
using Torlavo.Fonction_Communes;
using Torlavo.Fonction_LDiag;
using Torlavo.LorbeNex;
using Microsoft.Win32;

namespace Torlavo.Fonction_LDiag
{
	internal partial class Mdl_Gestion_Licence
	{
		/// <summary>
		/// Holds the last program reference passed to a request builder. Get_identification_du_PC
		/// hands it to Identifier_La_version.
		/// </summary>
		private static string _Ref_Variables_programme = "";

		private static string __clef_autorisation_module_testee = "";

		private static string __Num_Licence_Logiciel_testee = "";

		/// <summary>
		/// The bounds are cast to int before Random.Next, so the result lies between AMini and
		/// AMaxi - 1. For example, 1 and 10 give a value from 1 to 9, and Random.Next throws if
		/// AMini exceeds AMaxi.
		/// </summary>
		private long Aleatoire(long AMini, long AMaxi)
		{
			Random random = new Random();
			return random.Next((int)AMini, (int)AMaxi);
		}

		public static bool Verifier_num_programme(string _Num_Licence_Logiciel, string _Lettre_logiciel_nume_serie, string ClefCryptage)
		{
			// A result of zero or more from isDebLicJ35 passes the check before the number is even
			// looked at.
			if (Module1.isDebLicJ35() >= 0)
			{
				return true;
			}
			bool result;
			// Only a null or empty number fails, after a message box. Any other content is
			// accepted.
			if (_Num_Licence_Logiciel == null || _Num_Licence_Logiciel.Length == 0)
			{
				MessageBoxButtons buttons = MessageBoxButtons.OK;
				MessageBoxIcon icon = MessageBoxIcon.Hand;
				MessageBox.Show("Num_Licence_Logiciel nul ou vide [" + _Num_Licence_Logiciel + "]", "N° de licence pas correct !", buttons, icon);
				result = false;
			}
			else
			{
				result = true;
			}
			return result;
		}

		public static void Log_Verifier_Num_type_module_autorisation(string __Variable_append, bool IS_Sav_Modules)
		{
			if (IS_Sav_Modules)
			{
				// Creating the folder first keeps the append from failing when the folder is
				// absent. CreateDirectory does nothing when the folder already exists.
				Directory.CreateDirectory(Module1.mCommun.sRep_de_sauvegarde);
				File.AppendAllText(Module1.mCommun.sRep_de_sauvegarde + "\\Log_licences.txt", DateTime.Now.ToString() + " " + __Variable_append + Module1.saut_de_ligne);
			}
		}

		/// <summary>
		/// Fills the same three outputs as Demande_activation but never sends them, and always
		/// returns true.
		/// </summary>
		public static bool Demande_activation_test_ONLY(string _Num_Licence_Logiciel, ref string Demande_activation_complete, ref string Demande_activation_txt, ref string Demande_activation_complete_token, string ClefCryptage, string _Ref_Variables_programme)
		{
			Mdl_Gestion_Licence._Ref_Variables_programme = _Ref_Variables_programme;
			bool result = false;

			Demande_activation_txt = "";
			// Joins entries 1 through the configured count, skipping index 0. A count of 4 joins
			// entries 1 to 4, and a count of 0 leaves the text empty before encryption.
			for (int i = 0; i < (int)Module1.mCommun.nombre_de_lignes_dans_Clef_Activation; i++)
			{
				Demande_activation_txt += Module1.mCommun.Variables_pour_la_Clef_Activation[i + 1];
			}
			Demande_activation_txt = Module1.modCryptage(Demande_activation_txt, 3, Module1.strClefCryptage);
			// The request is laid out as the encrypted variables, the encrypted licence number, a
			// tab, entries 5 and 6 joined, another tab, and today's date.
			Demande_activation_complete = string.Concat(new string[]
			{
				Demande_activation_txt,
				Module1.modCryptage(_Num_Licence_Logiciel, 3, Module1.strClefCryptage),
				"\t",
				Module1.mCommun.Variables_pour_la_Clef_Activation[5],
				Module1.mCommun.Variables_pour_la_Clef_Activation[6],
				"\t",
				Mdl_Gestion_Licence.Date_JJ_MM_AAAA()
			});
			Demande_activation_complete_token = Module1.saut_de_ligne + "<0" + Demande_activation_complete + ">";
			Demande_activation_complete_token += Module1.saut_de_ligne;
			Demande_activation_complete_token = Demande_activation_complete_token + "<" + Module1.IdLogiciel() + ",1," + Module1.modCryptageBis("Licences_permanentes[" + Module1.Get_Fin_Licence("Lic_1,Lic_9", "") + "]", 1, Module1.strClefCryptage) + ">";
			Demande_activation_complete_token += Module1.saut_de_ligne;
			Demande_activation_complete_token = Demande_activation_complete_token + "<" + Module1.IdLogiciel() + ",2," + Module1.modCryptage("(Auto)" + Module1.FonctionCom_TORLAVO.Identifier_La_version(_Ref_Variables_programme, false, true), 1, Module1.strClefCryptage) + ">";
			result = true;
			return result;
		}

		public static string Demande_activation(string _Num_Licence_Logiciel, ref string Demande_activation_complete, ref string Demande_activation_txt, ref string Demande_activation_complete_token, string ClefCryptage, string _Ref_Variables_programme)
		{
			Mdl_Gestion_Licence._Ref_Variables_programme = _Ref_Variables_programme;
			Demande_activation_txt = "";
			for (int i = 0; i < (int)Module1.mCommun.nombre_de_lignes_dans_Clef_Activation; i++)
			{
				Demande_activation_txt += Module1.mCommun.Variables_pour_la_Clef_Activation[i + 1];
			}
			Demande_activation_txt = Module1.modCryptage(Demande_activation_txt, 3, Module1.strClefCryptage);
			Demande_activation_complete = string.Concat(new string[]
			{
				Demande_activation_txt,
				Module1.modCryptage(_Num_Licence_Logiciel, 3, Module1.strClefCryptage),
				"\t",
				Module1.mCommun.Variables_pour_la_Clef_Activation[5],
				Module1.mCommun.Variables_pour_la_Clef_Activation[6],
				"\t",
				Mdl_Gestion_Licence.Date_JJ_MM_AAAA()
			});
			Demande_activation_complete_token = Module1.saut_de_ligne + "<0" + Demande_activation_complete + ">";
			Demande_activation_complete_token += Module1.saut_de_ligne;
			Demande_activation_complete_token = Demande_activation_complete_token + "<" + Module1.IdLogiciel() + ",1," + Module1.modCryptageBis("Licences_permanentes[" + Module1.Get_Fin_Licence("Lic_1,Lic_9", "") + "]", 1, Module1.strClefCryptage) + ">";
			Demande_activation_complete_token += Module1.saut_de_ligne;
			Demande_activation_complete_token = Demande_activation_complete_token + "<" + Module1.IdLogiciel() + ",2," + Module1.modCryptage("(Auto)" + Module1.FonctionCom_TORLAVO.Identifier_La_version(_Ref_Variables_programme, false, true), 1, Module1.strClefCryptage) + ">";
			// Returned as is when the send call reports failure. The ref outputs are filled either
			// way.
			string result = "0001";
			string _Indentifiant_PC = "";
			// On success the identifier comes back through _Indentifiant_PC and is logged before
			// it is returned.
			if (Module1.PostGecamToken(Demande_activation_complete_token, ref _Indentifiant_PC))
			{
				Mdl_Gestion_Licence.Log_Identifiant(_Ref_Variables_programme, Demande_activation_complete_token, _Indentifiant_PC);
				result = _Indentifiant_PC;
			}
			return result;
		}

		public static void Log_Identifiant(string __Ref_Variables_programme, string _Demande_activation, string _Indentifiant_PC)
		{
			// Any reference beginning with Logiciel_CLOUD, which includes the _SVP form, skips
			// both the file lines and the FTP error upload.
			if (!(__Ref_Variables_programme.StartsWith("Logiciel_CLOUD_SVP") | __Ref_Variables_programme.StartsWith("Logiciel_CLOUD")))
			{
				// Each request adds three lines to demandes_et_identifiants.txt: a timestamp, the
				// full token and the identifier.
				if (Module1.mCommun.IS_Sav_licences)
				{
					Directory.CreateDirectory(Module1.mCommun.sRep_de_sauvegarde);
					File.AppendAllText(Module1.mCommun.sRep_de_sauvegarde + "\\demandes_et_identifiants.txt", DateTime.Now.ToString() + Module1.saut_de_ligne);
					File.AppendAllText(Module1.mCommun.sRep_de_sauvegarde + "\\demandes_et_identifiants.txt", "Demande_activation= [" + _Demande_activation + "]" + Module1.saut_de_ligne);
					File.AppendAllText(Module1.mCommun.sRep_de_sauvegarde + "\\demandes_et_identifiants.txt", "Id_demande= [" + _Indentifiant_PC + "]" + Module1.saut_de_ligne);
				}
				// Runs for every non-cloud reference, even when file logging is off.
				Module1.Envoyer_Log_Erreur_FTP("Demande d'enregistrement de cle Ldiag", "(1)" + Module1.Logiciel_Nom, false);
			}
		}

		public static bool Verifier_Clef_Activation(string _Demande_activation, string _Clef_Activation_a_tester, string _Num_Licence_Logiciel, string _Lettre_logiciel_nume_serie, string ClefCryptage)
		{
			// SubtractObject converts both strings to numbers. A setting of 500 and a stored time
			// of 490 give 10, which exceeds 5 and reruns the check. Any gap of 5 or less returns
			// the cached result unchanged.
			double num = Convert.ToDouble(Operators.SubtractObject(RuntimeHelpers.GetObjectValue(Interaction.GetSetting(Application.ProductName, "Options", "ogiciel_active_la_protection_CodesBarre", "0")), Mdl_Gestion_Licence._Dernier_Test_Num_Cli_Autorisation_Log_time));
			if (num > 5.0)
			{
				Mdl_Gestion_Licence.Verifier_Clef_Activation2(_Demande_activation, _Clef_Activation_a_tester, _Num_Licence_Logiciel, _Lettre_logiciel_nume_serie, ClefCryptage);
				// Stores seconds since midnight as text, which is the value the next call
				// subtracts.
				Mdl_Gestion_Licence._Dernier_Test_Num_Cli_Autorisation_Log_time = Conversions.ToString(DateAndTime.Timer);
			}
			// The caller gets the stored field, whether or not the check ran on this call.
			return Mdl_Gestion_Licence._Dernier_Test_Num_Cli_Autorisation_Log;
		}

		public static string Verifier_Clef_Moteur(string _Num_Licence_Logiciel, string _Lettre_logiciel_nume_serie, string ClefCryptage)
		{
			string strClefCryptage = Module1.strClefCryptage;
			string result = "";
			int num = 1;
			// The loop makes one pass with early exits. Every branch either breaks or sets num to
			// 0, so the body never repeats. Any break leaves the result empty.
			while (num != 0)
			{
				// When entry 1 is present, entry 5 must also be present and the licence check on
				// the password taken from entry 0 must succeed. Only then is entry 1 decoded.
				if (!string.IsNullOrEmpty(Module1.mCommun.Variables_pour_la_Clef_Activation[1]))
				{
					if (string.IsNullOrEmpty(Module1.mCommun.Variables_pour_la_Clef_Activation[5]))
					{
						break;
					}
					if (!Mdl_Gestion_Licence.TORLAVORenvoyerlaLicence(Module1.FonctionCom_TORLAVO.Extraire_mdp_licence_numserie_du_notepad(Module1.mCommun.Variables_pour_la_Clef_Activation[0]), false))
					{
						break;
					}
					result = Module1.modCryptageBis(Module1.mCommun.Variables_pour_la_Clef_Activation[1], 2, strClefCryptage);
					num = 0;
				}
				else
				{
					// When entry 1 is empty, entry 2 is used instead: it goes through modCryptage
					// mode 3 and then modCryptageBis mode 2.
					if (string.IsNullOrEmpty(Module1.mCommun.Variables_pour_la_Clef_Activation[2]))
					{
						break;
					}
					string text = Module1.modCryptage(Module1.mCommun.Variables_pour_la_Clef_Activation[2], 3, strClefCryptage);
					if (Operators.CompareString(text, "", false) != 0)
					{
						result = Module1.modCryptageBis(text, 2, strClefCryptage);
						num = 0;
					}
					else
					{
						// An empty result from entry 2 leads only to a date check on entry 6, and
						// this path returns no key.
						if (Operators.CompareString(Module1.mCommun.Variables_pour_la_Clef_Activation[6], "", false) != 0)
						{
							// DateDiff gives entry 6 minus today in days. If entry 6 is 24 days
							// before today, the result is -24, which is below -20, so the method
							// exits with no message.
							if (DateAndTime.DateDiff(DateInterval.Day, Conversions.ToDate(Mdl_Gestion_Licence.Date_JJ_MM_AAAA()), Conversions.ToDate(Module1.mCommun.Variables_pour_la_Clef_Activation[6])) < -20)
							{
								break;
							}
							// Warns only when entry 6 falls after tomorrow. Entry 6 two days ahead
							// of today triggers the message, but one day ahead does not.
							if (DateTime.Compare(Conversions.ToDate(Mdl_Gestion_Licence.Date_JJ_MM_AAAA_plus_1j()), Conversions.ToDate(Module1.mCommun.Variables_pour_la_Clef_Activation[6])) < 0)
							{
								MessageBoxButtons buttons = MessageBoxButtons.OK;
								MessageBoxIcon icon = MessageBoxIcon.Exclamation;
								MessageBox.Show("La date actuelle du PC [ " + Mdl_Gestion_Licence.Date_JJ_MM_AAAA() + " ] est-elle exacte ?" + Module1.saut_de_ligne + Module1.saut_de_ligne + "Plus exactement, pour des raisons de sécurité et conformément à la Charte des licences Torlavo, la date du programme doit être >= [ " + Module1.mCommun.Variables_pour_la_Clef_Activation[6] + " ]," + Module1.saut_de_ligne + "ou sinon en avance de 24H sur la date du créateur de la licence.", "Vérifier la date du PC pour valider des clefs d'activations!", buttons, icon);
							}
						}
						break;
					}
				}
			}
			return result;
		}

		public static string Get_identification_du_PC()
		{
			// These defaults are kept for any value the try block does not reach before an
			// exception.
			string val = "0";
			string text = "TMP_User";
			string text2 = "PMT_PMTPC01";
			try
			{
				val = Environment.MachineName;
				text = Environment.UserName;
				text2 = Module1.mCommun.tmp_pmt_tmp_current_P_M_Title + " " + Module1.mCommun.tmp_pmt_tmp_current_P_M_Type;
				// Each fallback is tried only while getHashCode of the current user text is
				// negative. The order is the command line, then the USERNAME variable, then a
				// stored setting.
				if (Conversions.ToDouble(Module1.getHashCode(text)) < 0.0)
				{
					text = Interaction.Command().ToString();
				}
				if (Conversions.ToDouble(Module1.getHashCode(text)) < 0.0)
				{
					text = Interaction.Environ("USERNAME").ToString();
				}
				if (Conversions.ToDouble(Module1.getHashCode(text)) < 0.0)
				{
					text = Interaction.GetSetting(Application.ProductName, "Users", "------", "");
				}
				if (string.IsNullOrEmpty(text2))
				{
					text2 = "PMT_PMTPC01";
				}
				// As a side effect, updates two mCommun fields with the title and type text before
				// the identifier is built.
				Module1.mCommun.tmp_pmt_current_P_M_Title_EX = Module1.mCommun.tmp_pmt_tmp_current_P_M_Title + " " + Module1.mCommun.tmp_pmt_tmp_current_P_M_Type;
				Module1.mCommun.tmp_pmt_current_P_M_Title = text2;
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				ProjectData.ClearProjectError();
			}
			// Returns the encrypted title, user and machine joined by tabs, then a tab, then the
			// platform text and the version.
			return string.Concat(new string[]
			{
				Module1.modCryptage(text2 + "\t" + text + "\t" + val, 3, Module1.strClefCryptage),
				"\t",
				Module1.mCommun.Version_20_32_64_sur_Windows_32_64 + " " + Module1.FonctionCom_TORLAVO.Identifier_La_version(Mdl_Gestion_Licence._Ref_Variables_programme, false, false)
			});
		}

		public static string Get_RegistryKey_TORLAVO()
		{
			string text = "";
			// Passes the shared _Registry field by ref, so the key opened by this call replaces
			// the field for later callers. The value that is read is discarded.
			return Mdl_Gestion_Licence.Get_RegistryKey_TORLAVO(ref text, ref Mdl_Gestion_Licence._Registry);
		}

		public static string Get_RegistryKey_TORLAVO(ref string _valeur_clef_registre, ref RegistryKey _Registry)
		{
			// Every non-empty intermediate result is replaced by the same three-line message at
			// the end. Success returns an empty string, with the value placed in
			// _valeur_clef_registre.
			string result = "Logiciel Non trouvé dans la base de Registre";
			if (_Registry != null)
			{
				try
				{
					// Closes the key the caller passed in before the ref is reassigned below.
					_Registry.Close();
				}
				catch (SecurityException projectError)
				{
					ProjectData.SetProjectError(projectError);
					ProjectData.ClearProjectError();
				}
			}
			RegistryKey localMachine = Registry.LocalMachine;
			// On a 64-bit system the Wow6432Node path is read. The subkey name comes from
			// Application.CompanyName.
			string keyName = Conversions.ToString(Interaction.IIf(Module1.mCommun.Is64SystemeExploitation, @"SOFTWARE\Wow6432Node\Torlavo\" + Application.CompanyName, @"SOFTWARE\Torlavo\" + Application.CompanyName));
			try
			{
				_Registry = localMachine.OpenSubKey(keyName, false);
				if (_Registry == null)
				{
					result = "Liciels non trouvés dans la base de Registre";
				}
			}
			catch (SecurityException projectError2)
			{
				ProjectData.SetProjectError(projectError2);
				ProjectData.ClearProjectError();
			}
			if (_Registry != null)
			{
				try
				{
					// Torlavo_Id names both the subkey and the value read inside it. A missing
					// value throws here, and the outer catch swallows it.
					string text = _Registry.GetValue("Torlavo_Id", null).ToString();
					try
					{
						_Registry = _Registry.OpenSubKey(text, false);
						if (_Registry == null)
						{
							result = "Torlavo_Id:[" + text + "] non trouvé dans la base de Registre";
						}
					}
					catch (SecurityException projectError3)
					{
						ProjectData.SetProjectError(projectError3);
						ProjectData.ClearProjectError();
					}
					if (_Registry != null)
					{
						// A missing value makes ToString throw NullReferenceException. The catch
						// below swallows it and result stays non-empty.
						_valeur_clef_registre = _Registry.GetValue(text, null).ToString();
						result = "";
					}
				}
				catch (Exception projectError4)
				{
					ProjectData.SetProjectError(projectError4);
					ProjectData.ClearProjectError();
				}
			}
			if (Operators.CompareString(result, "", false) != 0)
			{
				result = "## Nouveau PC OU problème de RegEdit ?" + Module1.saut_de_ligne + "## Lancez une première fois le module d'activation :" + Module1.saut_de_ligne + "## Modif_Licence.exe";
			}
			return result;
		}

		private static string Date_JJ_MM_AAAA()
		{
			DateTime now = DateTime.Now;
			// Day and month go through Modifie_taille_nombre with width 2 and filler "0", and the
			// year with width 4, joined by slashes.
			return Modifie_Format_CChiffre_2_ChiffresV2.Modifie_taille_nombre(now.Day, 2, "0", 0, 0).ToString() + "/" + Modifie_Format_CChiffre_2_ChiffresV2.Modifie_taille_nombre(now.Month, 2, "0", 0, 0).ToString() + "/" + Modifie_Format_CChiffre_2_ChiffresV2.Modifie_taille_nombre(now.Year, 4, "0", 0, 0).ToString();
		}

		private static string Date_JJ_MM_AAAA_moins_1j()
		{
			DateTime now = DateTime.Now;
			// AddDays is called through late binding. Using -1 gives yesterday, and DateTime
			// carries over month and year.
			DateTime dateTime = Conversions.ToDate(Versioned.CallByName(now, "AddDays", CallType.Method, new object[]
			{
				-1
			}));
			return Modifie_Format_CChiffre_2_ChiffresV2.Modifie_taille_nombre(dateTime.Day, 2, "0", 0, 0).ToString() + "/" + Modifie_Format_CChiffre_2_ChiffresV2.Modifie_taille_nombre(dateTime.Month, 2, "0", 0, 0).ToString() + "/" + Modifie_Format_CChiffre_2_ChiffresV2.Modifie_taille_nombre(dateTime.Year, 4, "0", 0, 0).ToString();
		}

		private static string Date_JJ_MM_AAAA_plus_1j()
		{
			DateTime now = DateTime.Now;
			// Verifier_Clef_Moteur compares this next-day date against entry 6.
			DateTime dateTime = Conversions.ToDate(Versioned.CallByName(now, "AddDays", CallType.Method, new object[]
			{
				1
			}));
			return Modifie_Format_CChiffre_2_ChiffresV2.Modifie_taille_nombre(dateTime.Day, 2, "0", 0, 0).ToString() + "/" + Modifie_Format_CChiffre_2_ChiffresV2.Modifie_taille_nombre(dateTime.Month, 2, "0", 0, 0).ToString() + "/" + Modifie_Format_CChiffre_2_ChiffresV2.Modifie_taille_nombre(dateTime.Year, 4, "0", 0, 0).ToString();
		}

		private static string Date_AAAA_MM()
		{
			DateTime now = DateTime.Now;
			// Only the month goes through Modifie_taille_nombre; the year is written as is, before
			// a slash.
			return now.Year.ToString() + "/" + Modifie_Format_CChiffre_2_ChiffresV2.Modifie_taille_nombre(now.Month, 2, "0", 0, 0).ToString();
		}
	}
}
