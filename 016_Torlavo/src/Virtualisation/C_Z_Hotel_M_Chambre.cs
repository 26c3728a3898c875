/*
 * Holds one flat record of string values: a component key, a ref value, an id_chambre value and
 * thirty numbered Data slots. Each is a public read/write property over its own private field. No
 * member reads or changes another, so properties may be set and read in any order. Values are
 * stored exactly as given, with no trimming, validation or conversion, and a property read before
 * its first set returns null.
 */
using System.Windows.Forms;


namespace Torlavo.Virtualisation
{
	/// <summary>
	/// Being a class, an instance is shared by reference: a value set through one variable is seen
	/// through every other variable holding the same instance.
	/// </summary>
	public class C_Z_Hotel_M_Chambre
	{
		/// <summary>
		/// Like every field here, this starts null, since nothing is assigned at declaration or in
		/// the constructor.
		/// </summary>
		private string _ClefComposant;
		private string _ref;
		private string _id_chambre;
		/// <summary>
		/// _Data_1 through _Data_30 are independent slots, and nothing in this class ties their
		/// numbers to an order or meaning. Changing one touches only its own field and property.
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
		/// The @ prefix lets the C# keyword ref serve as the property name. Reflection and
		/// name-based data binding see the member as plain ref, without the prefix.
		/// </summary>
		public string @ref
		{
			get
			{
				return _ref;
			}
			set
			{
				_ref = value;
			}
		}

		public string id_chambre
		{
			get
			{
				return _id_chambre;
			}
			set
			{
				_id_chambre = value;
			}
		}

		public string Data_1
		{
			get
			{
				return _Data_1;
			}
			set
			{
				_Data_1 = value;
			}
		}

		public string Data_2
		{
			get
			{
				return _Data_2;
			}
			set
			{
				_Data_2 = value;
			}
		}

		public string Data_3
		{
			get
			{
				return _Data_3;
			}
			set
			{
				_Data_3 = value;
			}
		}

		public string Data_4
		{
			get
			{
				return _Data_4;
			}
			set
			{
				_Data_4 = value;
			}
		}

		public string Data_5
		{
			get
			{
				return _Data_5;
			}
			set
			{
				_Data_5 = value;
			}
		}

		public string Data_6
		{
			get
			{
				return _Data_6;
			}
			set
			{
				_Data_6 = value;
			}
		}

		public string Data_7
		{
			get
			{
				return _Data_7;
			}
			set
			{
				_Data_7 = value;
			}
		}

		public string Data_8
		{
			get
			{
				return _Data_8;
			}
			set
			{
				_Data_8 = value;
			}
		}

		public string Data_9
		{
			get
			{
				return _Data_9;
			}
			set
			{
				_Data_9 = value;
			}
		}

		public string Data_10
		{
			get
			{
				return _Data_10;
			}
			set
			{
				_Data_10 = value;
			}
		}

		public string Data_11
		{
			get
			{
				return _Data_11;
			}
			set
			{
				_Data_11 = value;
			}
		}

		public string Data_12
		{
			get
			{
				return _Data_12;
			}
			set
			{
				_Data_12 = value;
			}
		}

		public string Data_13
		{
			get
			{
				return _Data_13;
			}
			set
			{
				_Data_13 = value;
			}
		}

		public string Data_14
		{
			get
			{
				return _Data_14;
			}
			set
			{
				_Data_14 = value;
			}
		}

		public string Data_15
		{
			get
			{
				return _Data_15;
			}
			set
			{
				_Data_15 = value;
			}
		}

		public string Data_16
		{
			get
			{
				return _Data_16;
			}
			set
			{
				_Data_16 = value;
			}
		}

		public string Data_17
		{
			get
			{
				return _Data_17;
			}
			set
			{
				_Data_17 = value;
			}
		}

		public string Data_18
		{
			get
			{
				return _Data_18;
			}
			set
			{
				_Data_18 = value;
			}
		}

		public string Data_19
		{
			get
			{
				return _Data_19;
			}
			set
			{
				_Data_19 = value;
			}
		}

		public string Data_20
		{
			get
			{
				return _Data_20;
			}
			set
			{
				_Data_20 = value;
			}
		}

		public string Data_21
		{
			get
			{
				return _Data_21;
			}
			set
			{
				_Data_21 = value;
			}
		}

		public string Data_22
		{
			get
			{
				return _Data_22;
			}
			set
			{
				_Data_22 = value;
			}
		}

		public string Data_23
		{
			get
			{
				return _Data_23;
			}
			set
			{
				_Data_23 = value;
			}
		}

		public string Data_24
		{
			get
			{
				return _Data_24;
			}
			set
			{
				_Data_24 = value;
			}
		}

		public string Data_25
		{
			get
			{
				return _Data_25;
			}
			set
			{
				_Data_25 = value;
			}
		}

		public string Data_26
		{
			get
			{
				return _Data_26;
			}
			set
			{
				_Data_26 = value;
			}
		}

		public string Data_27
		{
			get
			{
				return _Data_27;
			}
			set
			{
				_Data_27 = value;
			}
		}

		public string Data_28
		{
			get
			{
				return _Data_28;
			}
			set
			{
				_Data_28 = value;
			}
		}

		public string Data_29
		{
			get
			{
				return _Data_29;
			}
			set
			{
				_Data_29 = value;
			}
		}

		/// <summary>
		/// This is the last numbered slot. No indexer or collection backs these properties, so a
		/// thirty-first value would need its own field and property.
		/// </summary>
		public string Data_30
		{
			get
			{
				return _Data_30;
			}
			set
			{
				_Data_30 = value;
			}
		}

		/// <summary>
		/// Leaves every property null, so callers fill the object afterwards through the setters or
		/// an object initializer.
		/// </summary>
		public C_Z_Hotel_M_Chambre()
		{
		}
	}
}
