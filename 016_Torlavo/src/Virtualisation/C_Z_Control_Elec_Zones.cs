/*
 * Holds one record of plain string values, each behind a get/set property with its own backing
 * field, and offers a static helper that sorts a list of such records by id_classement_champs as
 * text. No setter checks or transforms its input, so null, empty or duplicate values are stored as
 * given. Beyond storage, the only behaviour is the sort, which reorders the caller's list in place
 * and shows any failure in a message box instead of throwing.
 */
using System;
using System.Collections.Generic;
using Microsoft.VisualBasic;

namespace Torlavo.Virtualisation
{
	public class C_Z_Control_Elec_Zones
	{
		/// <summary>
		/// Sort key for Trier_id_classement_champs; it is compared as text, not as a number.
		/// </summary>
		private string _id_classement_champs;

		public string id_classement_champs
		{
			get
			{
				return _id_classement_champs;
			}
			set
			{
				_id_classement_champs = value;
			}
		}

		/// <summary>
		/// Sorts the passed list in place by id_classement_champs using string.CompareTo, which
		/// compares by the current culture, so number-like keys sort by their characters: "10"
		/// comes before "9" because '1' precedes '9'. Items with equal keys may end up in any
		/// relative order, since List.Sort is not stable.
		/// </summary>
		public static void Trier_id_classement_champs(ref List<C_Z_Control_Elec_Zones> _liste)
		{
			try
			{
				// If the left-hand item has a null key, CompareTo is called on null and throws. A
				// null on the right only makes that item sort first, because CompareTo(null)
				// returns a positive value. A null element in the list also throws.
				_liste.Sort((C_Z_Control_Elec_Zones _item1, C_Z_Control_Elec_Zones _item2) => _item1.id_classement_champs.CompareTo(_item2.id_classement_champs));
			}
			catch (Exception ex)
			{
				// Any exception is shown in a modal information box with an empty title and is
				// then dropped, so the caller gets no signal and the order of the list afterwards
				// is not guaranteed.
				Interaction.MsgBox(ex.Message, MsgBoxStyle.Information, "");
			}
		}

		private string _ClefComposant;

		public string ClefComposant
		{
			get
			{
				return _ClefComposant;
			}
			set
			{
				_ClefComposant = value;
			}
		}

		private string _Num_anomalie;

		public string Num_anomalie
		{
			get
			{
				return _Num_anomalie;
			}
			set
			{
				_Num_anomalie = value;
			}
		}

		/// <summary>
		/// DATA_0 through DATA_20 are 21 generic text slots that all behave the same way; nothing
		/// in this class gives any one of them a meaning or ties them together.
		/// </summary>
		private string _DATA_0;

		public string DATA_0
		{
			get
			{
				return _DATA_0;
			}
			set
			{
				_DATA_0 = value;
			}
		}

		private string _DATA_1;

		public string DATA_1
		{
			get
			{
				return _DATA_1;
			}
			set
			{
				_DATA_1 = value;
			}
		}

		private string _DATA_2;

		public string DATA_2
		{
			get
			{
				return _DATA_2;
			}
			set
			{
				_DATA_2 = value;
			}
		}

		private string _DATA_3;

		public string DATA_3
		{
			get
			{
				return _DATA_3;
			}
			set
			{
				_DATA_3 = value;
			}
		}

		private string _DATA_4;

		public string DATA_4
		{
			get
			{
				return _DATA_4;
			}
			set
			{
				_DATA_4 = value;
			}
		}

		private string _DATA_5;

		public string DATA_5
		{
			get
			{
				return _DATA_5;
			}
			set
			{
				_DATA_5 = value;
			}
		}

		private string _DATA_6;

		public string DATA_6
		{
			get
			{
				return _DATA_6;
			}
			set
			{
				_DATA_6 = value;
			}
		}

		private string _DATA_7;

		public string DATA_7
		{
			get
			{
				return _DATA_7;
			}
			set
			{
				_DATA_7 = value;
			}
		}

		private string _DATA_8;

		public string DATA_8
		{
			get
			{
				return _DATA_8;
			}
			set
			{
				_DATA_8 = value;
			}
		}

		private string _DATA_9;

		public string DATA_9
		{
			get
			{
				return _DATA_9;
			}
			set
			{
				_DATA_9 = value;
			}
		}

		private string _DATA_10;

		public string DATA_10
		{
			get
			{
				return _DATA_10;
			}
			set
			{
				_DATA_10 = value;
			}
		}

		private string _DATA_11;

		public string DATA_11
		{
			get
			{
				return _DATA_11;
			}
			set
			{
				_DATA_11 = value;
			}
		}

		private string _DATA_12;

		public string DATA_12
		{
			get
			{
				return _DATA_12;
			}
			set
			{
				_DATA_12 = value;
			}
		}

		private string _DATA_13;

		public string DATA_13
		{
			get
			{
				return _DATA_13;
			}
			set
			{
				_DATA_13 = value;
			}
		}

		private string _DATA_14;

		public string DATA_14
		{
			get
			{
				return _DATA_14;
			}
			set
			{
				_DATA_14 = value;
			}
		}

		private string _DATA_15;

		public string DATA_15
		{
			get
			{
				return _DATA_15;
			}
			set
			{
				_DATA_15 = value;
			}
		}

		private string _DATA_16;

		public string DATA_16
		{
			get
			{
				return _DATA_16;
			}
			set
			{
				_DATA_16 = value;
			}
		}

		private string _DATA_17;

		public string DATA_17
		{
			get
			{
				return _DATA_17;
			}
			set
			{
				_DATA_17 = value;
			}
		}

		private string _DATA_18;

		public string DATA_18
		{
			get
			{
				return _DATA_18;
			}
			set
			{
				_DATA_18 = value;
			}
		}

		private string _DATA_19;

		public string DATA_19
		{
			get
			{
				return _DATA_19;
			}
			set
			{
				_DATA_19 = value;
			}
		}

		private string _DATA_20;

		public string DATA_20
		{
			get
			{
				return _DATA_20;
			}
			set
			{
				_DATA_20 = value;
			}
		}

		/// <summary>
		/// The InfluExt_ properties form a second group of free-text values that are stored without
		/// parsing, so any structure in them is set by the code that reads and writes them.
		/// </summary>
		private string _InfluExt_Designation;

		public string InfluExt_Designation
		{
			get
			{
				return _InfluExt_Designation;
			}
			set
			{
				_InfluExt_Designation = value;
			}
		}

		private string _InfluExt_AE;

		public string InfluExt_AE
		{
			get
			{
				return _InfluExt_AE;
			}
			set
			{
				_InfluExt_AE = value;
			}
		}

		private string _InfluExt_AD;

		public string InfluExt_AD
		{
			get
			{
				return _InfluExt_AD;
			}
			set
			{
				_InfluExt_AD = value;
			}
		}

		private string _InfluExt_AG;

		public string InfluExt_AG
		{
			get
			{
				return _InfluExt_AG;
			}
			set
			{
				_InfluExt_AG = value;
			}
		}

		private string _InfluExt_IP;

		public string InfluExt_IP
		{
			get
			{
				return _InfluExt_IP;
			}
			set
			{
				_InfluExt_IP = value;
			}
		}

		private string _InfluExt_IK;

		public string InfluExt_IK
		{
			get
			{
				return _InfluExt_IK;
			}
			set
			{
				_InfluExt_IK = value;
			}
		}

		private string _InfluExt_BE2;

		public string InfluExt_BE2
		{
			get
			{
				return _InfluExt_BE2;
			}
			set
			{
				_InfluExt_BE2 = value;
			}
		}

		private string _InfluExt_BE3;

		public string InfluExt_BE3
		{
			get
			{
				return _InfluExt_BE3;
			}
			set
			{
				_InfluExt_BE3 = value;
			}
		}

		private string _InfluExt_Autres;

		public string InfluExt_Autres
		{
			get
			{
				return _InfluExt_Autres;
			}
			set
			{
				_InfluExt_Autres = value;
			}
		}

		/// <summary>
		/// Photo holds a string only; this class neither loads nor checks anything it refers to.
		/// </summary>
		private string _Photo;

		public string Photo
		{
			get
			{
				return _Photo;
			}
			set
			{
				_Photo = value;
			}
		}
	}
}
