/*
 * Exposes thirty-three public string properties: a key, a reference, an identifier and the
 * numbered slots Data_1 to Data_30. Every getter returns null and every setter discards its value.
 * A caller that assigns a property and reads it back therefore always gets null, and no two
 * instances differ in what they report. No member depends on another, so calls can come in any
 * order.
 */
namespace Torlavo.Virtualisation
{
	public class C_Z_Hotel_VV_Chambre
	{
		private string _ClefComposant;

		private string _ref;

		private string _id_chambre;

		/// <summary>
		/// _Data_1 onward are plain string fields with no initializer, so each starts as null.
		/// </summary>
		private string _Data_1;

		private string _Data_2;

		private string _Data_3;

		private string _Data_4;

		private string _Data_5;

		private string _Data_6;

		private string _Data_7;

		private string _Data_8;

		private string _Data_9;

		private string _Data_10;

		private string _Data_11;

		private string _Data_12;

		private string _Data_13;

		private string _Data_14;

		private string _Data_15;

		private string _Data_16;

		private string _Data_17;

		private string _Data_18;

		private string _Data_19;

		private string _Data_20;

		private string _Data_21;

		private string _Data_22;

		private string _Data_23;

		private string _Data_24;

		private string _Data_25;

		private string _Data_26;

		private string _Data_27;

		private string _Data_28;

		private string _Data_29;

		private string _Data_30;

		/// <summary>
		/// Reading returns null whatever was assigned before, and the empty setter accepts any
		/// value, null included, without effect or exception.
		/// </summary>
		public string ClefComposant
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		public string @ref
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		/// <summary>
		/// Like the other properties, this one reports null even right after being set, so it
		/// cannot tell one instance from another.
		/// </summary>
		public string id_chambre
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		/// <summary>
		/// Data_1 through Data_30 repeat one pattern, a getter returning null and a setter that
		/// drops its argument, and setting one leaves the others unchanged.
		/// </summary>
		public string Data_1
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		public string Data_2
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		public string Data_3
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		public string Data_4
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		public string Data_5
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		public string Data_6
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		public string Data_7
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		public string Data_8
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		public string Data_9
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		public string Data_10
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		public string Data_11
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		public string Data_12
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		public string Data_13
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		public string Data_14
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		public string Data_15
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		public string Data_16
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		public string Data_17
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		public string Data_18
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		public string Data_19
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		public string Data_20
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		public string Data_21
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		public string Data_22
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		public string Data_23
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		public string Data_24
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		public string Data_25
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		public string Data_26
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		public string Data_27
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		public string Data_28
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		public string Data_29
		{
			get
			{
				return null;
			}
			set
			{
			}
		}

		/// <summary>
		/// Data_30 is the last numbered slot, so reading Data_1 through Data_30 in turn yields
		/// thirty nulls.
		/// </summary>
		public string Data_30
		{
			get
			{
				return null;
			}
			set
			{
			}
		}
	}
}
