/*
 * Holds one row of text made of an Elements value, a Descriptions value and forty-one numbered
 * slots, Data_1 to Data_41. Each slot is a private string field passed through unchanged by a
 * same-named public property. Nothing is checked or converted, so a number placed here stays text.
 * The numbered slots share no array or index, so code that fills them by position has to name each
 * property on its own.
 */
namespace Torlavo.Virtualisation
{
	public class C_Z_DPE_2006_Parametres
	{

		/// <summary>
		/// Elements and Descriptions are the only named values. Every other value here differs from
		/// its neighbours only by its number suffix.
		/// </summary>
		private string _Elements;

		private string _Descriptions;
		/// <summary>
		/// Numbering starts at 1, not 0. A caller mapping a zero-based column index i must use
		/// Data_(i+1), so column 0 goes to Data_1 and column 40 goes to Data_41.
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

		private string _Data_31;

		private string _Data_32;

		private string _Data_33;

		private string _Data_34;

		private string _Data_35;

		private string _Data_36;

		private string _Data_37;

		private string _Data_38;

		private string _Data_39;

		private string _Data_40;

		/// <summary>
		/// Data_41 is the last slot. A row with more than forty-one numbered values has no place
		/// for the extra ones in this class.
		/// </summary>
		private string _Data_41;

		public string Elements
		{
			get { return _Elements; }
			set { _Elements = value; }
		}

		public string Descriptions
		{
			get { return _Descriptions; }
			set { _Descriptions = value; }
		}

		/// <summary>
		/// Setters store exactly what they are given. A slot that was never assigned reads back
		/// null, while a slot assigned an empty string reads back empty, so the two cases stay
		/// distinct.
		/// </summary>
		public string Data_1
		{
			get { return _Data_1; }
			set { _Data_1 = value; }
		}

		public string Data_2
		{
			get { return _Data_2; }
			set { _Data_2 = value; }
		}

		public string Data_3
		{
			get { return _Data_3; }
			set { _Data_3 = value; }
		}

		public string Data_4
		{
			get { return _Data_4; }
			set { _Data_4 = value; }
		}

		public string Data_5
		{
			get { return _Data_5; }
			set { _Data_5 = value; }
		}

		public string Data_6
		{
			get { return _Data_6; }
			set { _Data_6 = value; }
		}

		public string Data_7
		{
			get { return _Data_7; }
			set { _Data_7 = value; }
		}

		public string Data_8
		{
			get { return _Data_8; }
			set { _Data_8 = value; }
		}

		public string Data_9
		{
			get { return _Data_9; }
			set { _Data_9 = value; }
		}

		/// <summary>
		/// The numbers are text suffixes, so sorting the property names alphabetically puts Data_10
		/// before Data_2. Code that walks the properties by name must parse the suffix to keep the
		/// 1 to 41 order.
		/// </summary>
		public string Data_10
		{
			get { return _Data_10; }
			set { _Data_10 = value; }
		}

		public string Data_11
		{
			get { return _Data_11; }
			set { _Data_11 = value; }
		}

		public string Data_12
		{
			get { return _Data_12; }
			set { _Data_12 = value; }
		}

		public string Data_13
		{
			get { return _Data_13; }
			set { _Data_13 = value; }
		}

		public string Data_14
		{
			get { return _Data_14; }
			set { _Data_14 = value; }
		}

		public string Data_15
		{
			get { return _Data_15; }
			set { _Data_15 = value; }
		}

		public string Data_16
		{
			get { return _Data_16; }
			set { _Data_16 = value; }
		}

		public string Data_17
		{
			get { return _Data_17; }
			set { _Data_17 = value; }
		}

		public string Data_18
		{
			get { return _Data_18; }
			set { _Data_18 = value; }
		}

		public string Data_19
		{
			get { return _Data_19; }
			set { _Data_19 = value; }
		}

		public string Data_20
		{
			get { return _Data_20; }
			set { _Data_20 = value; }
		}

		public string Data_21
		{
			get { return _Data_21; }
			set { _Data_21 = value; }
		}

		public string Data_22
		{
			get { return _Data_22; }
			set { _Data_22 = value; }
		}

		public string Data_23
		{
			get { return _Data_23; }
			set { _Data_23 = value; }
		}

		public string Data_24
		{
			get { return _Data_24; }
			set { _Data_24 = value; }
		}

		public string Data_25
		{
			get { return _Data_25; }
			set { _Data_25 = value; }
		}

		public string Data_26
		{
			get { return _Data_26; }
			set { _Data_26 = value; }
		}

		public string Data_27
		{
			get { return _Data_27; }
			set { _Data_27 = value; }
		}

		public string Data_28
		{
			get { return _Data_28; }
			set { _Data_28 = value; }
		}

		public string Data_29
		{
			get { return _Data_29; }
			set { _Data_29 = value; }
		}

		public string Data_30
		{
			get { return _Data_30; }
			set { _Data_30 = value; }
		}

		public string Data_31
		{
			get { return _Data_31; }
			set { _Data_31 = value; }
		}

		public string Data_32
		{
			get { return _Data_32; }
			set { _Data_32 = value; }
		}

		public string Data_33
		{
			get { return _Data_33; }
			set { _Data_33 = value; }
		}

		public string Data_34
		{
			get { return _Data_34; }
			set { _Data_34 = value; }
		}

		public string Data_35
		{
			get { return _Data_35; }
			set { _Data_35 = value; }
		}

		public string Data_36
		{
			get { return _Data_36; }
			set { _Data_36 = value; }
		}

		public string Data_37
		{
			get { return _Data_37; }
			set { _Data_37 = value; }
		}

		public string Data_38
		{
			get { return _Data_38; }
			set { _Data_38 = value; }
		}

		public string Data_39
		{
			get { return _Data_39; }
			set { _Data_39 = value; }
		}

		public string Data_40
		{
			get { return _Data_40; }
			set { _Data_40 = value; }
		}

		/// <summary>
		/// The properties follow the same 1 to 41 order as the fields, with no gaps or repeats, so
		/// each Data_n property reads and writes only _Data_n.
		/// </summary>
		public string Data_41
		{
			get { return _Data_41; }
			set { _Data_41 = value; }
		}
	}
}
