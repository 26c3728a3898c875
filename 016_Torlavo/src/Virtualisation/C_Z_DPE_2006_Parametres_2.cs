/*
 * Holds twelve string values, a Type, a Conso and ten numbered Data slots, as a plain settable
 * record with no logic of its own.
 */
using System;

namespace Torlavo.Virtualisation
{
	public class C_Z_DPE_2006_Parametres_2
	{
		/// <summary>
		/// Every backing field starts as an empty string, so reading a property that was never set
		/// yields "" rather than null.
		/// </summary>
		private string _Type = "";
		private string _Conso = "";
		private string _Data_1 = "";
		private string _Data_2 = "";
		private string _Data_3 = "";
		private string _Data_4 = "";
		private string _Data_5 = "";
		private string _Data_6 = "";
		private string _Data_7 = "";
		private string _Data_8 = "";
		private string _Data_9 = "";
		private string _Data_10 = "";
		public C_Z_DPE_2006_Parametres_2()
		{
		}
		public string Type { get => _Type; set => _Type = value; }
		public string Conso { get => _Conso; set => _Conso = value; }
		/// <summary>
		/// The ten Data slots have no meaning of their own in this class; whatever fills them fixes
		/// what each position holds, so changing their order changes what the readers get.
		/// </summary>
		public string Data_1 { get => _Data_1; set => _Data_1 = value; }
		public string Data_2 { get => _Data_2; set => _Data_2 = value; }
		public string Data_3 { get => _Data_3; set => _Data_3 = value; }
		public string Data_4 { get => _Data_4; set => _Data_4 = value; }
		public string Data_5 { get => _Data_5; set => _Data_5 = value; }
		public string Data_6 { get => _Data_6; set => _Data_6 = value; }
		public string Data_7 { get => _Data_7; set => _Data_7 = value; }
		public string Data_8 { get => _Data_8; set => _Data_8 = value; }
		public string Data_9 { get => _Data_9; set => _Data_9 = value; }
		public string Data_10 { get => _Data_10; set => _Data_10 = value; }
	}
}
