/*
 * Holds one record of string values behind plain get/set properties, in the same way as the zone
 * record, with the extra keys ClefComposantZone and Ordre and a wider DATA_ range. Two static
 * helpers sort a caller's list in place, one by id_classement_champs and one by Ordre. Both
 * compare the values as text and report any failure through a message box instead of throwing.
 * Setters store whatever they receive, so sorting is the only place where a null value matters.
 */
using System;
using System.Collections.Generic;
using Microsoft.VisualBasic;

namespace Torlavo.Virtualisation
{
	public class C_Z_Control_Elec_armoire
	{
		/// <summary>
		/// Text sort key used by Trier_id_classement_champs.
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
		/// Reorders the list by id_classement_champs using culture-aware string comparison, so the
		/// keys "2", "10" and "1" end up as "1", "10", "2". A null key on the left side of a
		/// comparison throws, and the exception is caught below.
		/// </summary>
		public static void Trier_id_classement_champs(ref List<C_Z_Control_Elec_armoire> _liste)
		{
			try
			{
				_liste.Sort((C_Z_Control_Elec_armoire _item1, C_Z_Control_Elec_armoire _item2) => _item1.id_classement_champs.CompareTo(_item2.id_classement_champs));
			}
			catch (Exception ex)
			{
				Interaction.MsgBox(ex.Message, MsgBoxStyle.Information, "");
			}
		}

		/// <summary>
		/// Runs the same in-place sort keyed on Ordre. Because Ordre is a string, the order follows
		/// characters, not numeric value, so "100" sorts before "20". Zero-padded values such as
		/// "020" and "100" do sort in numeric order.
		/// </summary>
		public static void Trier_id_classement_Ordre(ref List<C_Z_Control_Elec_armoire> _liste)
		{
			try
			{
				_liste.Sort((C_Z_Control_Elec_armoire _item1, C_Z_Control_Elec_armoire _item2) => _item1.Ordre.CompareTo(_item2.Ordre));
			}
			catch (Exception ex)
			{
				// The message box blocks until it is dismissed and the exception is then dropped,
				// so callers cannot tell from the return whether the sort succeeded.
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

		/// <summary>
		/// Stored independently of ClefComposant; this class sets up no link between the two keys
		/// or to any other record.
		/// </summary>
		private string _ClefComposantZone;

		public string ClefComposantZone
		{
			get
			{
				return _ClefComposantZone;
			}
			set
			{
				_ClefComposantZone = value;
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
		/// Sort key for Trier_id_classement_Ordre; it is held as text, so its order follows
		/// character comparison.
		/// </summary>
		private string _Ordre;

		public string Ordre
		{
			get
			{
				return _Ordre;
			}
			set
			{
				_Ordre = value;
			}
		}

		/// <summary>
		/// The DATA_ slots here are DATA_0 and then DATA_2 to DATA_30, 30 properties in all. There
		/// is no DATA_1 member, so code that reaches these slots by number must skip 1 for this
		/// type.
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

		private string _DATA_21;

		public string DATA_21
		{
			get
			{
				return _DATA_21;
			}
			set
			{
				_DATA_21 = value;
			}
		}

		private string _DATA_22;

		public string DATA_22
		{
			get
			{
				return _DATA_22;
			}
			set
			{
				_DATA_22 = value;
			}
		}

		private string _DATA_23;

		public string DATA_23
		{
			get
			{
				return _DATA_23;
			}
			set
			{
				_DATA_23 = value;
			}
		}

		private string _DATA_24;

		public string DATA_24
		{
			get
			{
				return _DATA_24;
			}
			set
			{
				_DATA_24 = value;
			}
		}

		private string _DATA_25;

		public string DATA_25
		{
			get
			{
				return _DATA_25;
			}
			set
			{
				_DATA_25 = value;
			}
		}

		private string _DATA_26;

		public string DATA_26
		{
			get
			{
				return _DATA_26;
			}
			set
			{
				_DATA_26 = value;
			}
		}

		private string _DATA_27;

		public string DATA_27
		{
			get
			{
				return _DATA_27;
			}
			set
			{
				_DATA_27 = value;
			}
		}

		private string _DATA_28;

		public string DATA_28
		{
			get
			{
				return _DATA_28;
			}
			set
			{
				_DATA_28 = value;
			}
		}

		private string _DATA_29;

		public string DATA_29
		{
			get
			{
				return _DATA_29;
			}
			set
			{
				_DATA_29 = value;
			}
		}

		private string _DATA_30;

		public string DATA_30
		{
			get
			{
				return _DATA_30;
			}
			set
			{
				_DATA_30 = value;
			}
		}

		/// <summary>
		/// Isolant and TypeCable are free text like the other properties, kept without validation
		/// or a fixed list of allowed values.
		/// </summary>
		private string _Isolant;

		public string Isolant
		{
			get
			{
				return _Isolant;
			}
			set
			{
				_Isolant = value;
			}
		}

		private string _TypeCable;

		public string TypeCable
		{
			get
			{
				return _TypeCable;
			}
			set
			{
				_TypeCable = value;
			}
		}
	}
}
