/*
 * Holds a fixed set of 102 independent string values as public read/write properties:
 * GENERAL_hotel_liste_des_exempltions, resultat, and Data_1 through Data_100. There are no
 * methods, checks or conversions, and no property reads or writes another, so callers may set and
 * read them in any order. A value read back is always the last string assigned to that property,
 * or null if nothing was assigned.
 */
namespace Torlavo.Virtualisation
{
	/// <summary>
	/// With no constructor and no initializers, a fresh instance starts with every property null,
	/// so callers reading any value must handle null as well as the empty string. Being a class, an
	/// instance is passed by reference: two holders of the same object see each other's
	/// assignments, and copying the reference does not copy the 102 values.
	/// </summary>
	public class C_Z_Hotel_RL_General
	{
		private string _resultat;

		private string _GENERAL_hotel_liste_des_exempltions;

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

		private string _Data_41;

		private string _Data_42;

		private string _Data_43;

		private string _Data_44;

		private string _Data_45;

		private string _Data_46;

		private string _Data_47;

		private string _Data_48;

		private string _Data_49;

		private string _Data_50;

		private string _Data_51;

		private string _Data_52;

		private string _Data_53;

		private string _Data_54;

		private string _Data_55;

		private string _Data_56;

		private string _Data_57;

		private string _Data_58;

		private string _Data_59;

		private string _Data_60;

		private string _Data_61;

		private string _Data_62;

		private string _Data_63;

		private string _Data_64;

		private string _Data_65;

		private string _Data_66;

		private string _Data_67;

		private string _Data_68;

		private string _Data_69;

		private string _Data_70;

		private string _Data_71;

		private string _Data_72;

		private string _Data_73;

		private string _Data_74;

		private string _Data_75;

		private string _Data_76;

		private string _Data_77;

		private string _Data_78;

		private string _Data_79;

		private string _Data_80;

		private string _Data_81;

		private string _Data_82;

		private string _Data_83;

		private string _Data_84;

		private string _Data_85;

		private string _Data_86;

		private string _Data_87;

		private string _Data_88;

		private string _Data_89;

		private string _Data_90;

		private string _Data_91;

		private string _Data_92;

		private string _Data_93;

		private string _Data_94;

		private string _Data_95;

		private string _Data_96;

		private string _Data_97;

		private string _Data_98;

		private string _Data_99;

		private string _Data_100;

		/// <summary>
		/// Auto-implemented, so it accepts any string, including null, empty or very long values,
		/// and returns it unchanged.
		/// </summary>
		public string GENERAL_hotel_liste_des_exempltions

		{

			get;

			set;

		}

		/// <summary>
		/// Behaves like the other properties: assigning "" stores the empty string, while leaving
		/// it unset reads back as null, so the two states stay distinguishable.
		/// </summary>
		public string resultat

		{

			get;

			set;

		}

		/// <summary>
		/// Starts a run of one hundred identically shaped properties, Data_1 to Data_100, told
		/// apart only by the number in the name. For example, after x.Data_1 = "a", x.Data_2 still
		/// reads null, because each property keeps its own value.
		/// </summary>
		public string Data_1

		{

			get;

			set;

		}

		public string Data_2

		{

			get;

			set;

		}

		public string Data_3

		{

			get;

			set;

		}

		public string Data_4

		{

			get;

			set;

		}

		public string Data_5

		{

			get;

			set;

		}

		public string Data_6

		{

			get;

			set;

		}

		public string Data_7

		{

			get;

			set;

		}

		public string Data_8

		{

			get;

			set;

		}

		public string Data_9

		{

			get;

			set;

		}

		public string Data_10

		{

			get;

			set;

		}

		public string Data_11

		{

			get;

			set;

		}

		public string Data_12

		{

			get;

			set;

		}

		public string Data_13

		{

			get;

			set;

		}

		public string Data_14

		{

			get;

			set;

		}

		public string Data_15

		{

			get;

			set;

		}

		public string Data_16

		{

			get;

			set;

		}

		public string Data_17

		{

			get;

			set;

		}

		public string Data_18

		{

			get;

			set;

		}

		public string Data_19

		{

			get;

			set;

		}

		public string Data_20

		{

			get;

			set;

		}

		public string Data_21

		{

			get;

			set;

		}

		public string Data_22

		{

			get;

			set;

		}

		public string Data_23

		{

			get;

			set;

		}

		public string Data_24

		{

			get;

			set;

		}

		public string Data_25

		{

			get;

			set;

		}

		public string Data_26

		{

			get;

			set;

		}

		public string Data_27

		{

			get;

			set;

		}

		public string Data_28

		{

			get;

			set;

		}

		public string Data_29

		{

			get;

			set;

		}

		public string Data_30

		{

			get;

			set;

		}

		public string Data_31

		{

			get;

			set;

		}

		public string Data_32

		{

			get;

			set;

		}

		public string Data_33

		{

			get;

			set;

		}

		public string Data_34

		{

			get;

			set;

		}

		public string Data_35

		{

			get;

			set;

		}

		public string Data_36

		{

			get;

			set;

		}

		public string Data_37

		{

			get;

			set;

		}

		public string Data_38

		{

			get;

			set;

		}

		public string Data_39

		{

			get;

			set;

		}

		public string Data_40

		{

			get;

			set;

		}

		public string Data_41

		{

			get;

			set;

		}

		public string Data_42

		{

			get;

			set;

		}

		public string Data_43

		{

			get;

			set;

		}

		public string Data_44

		{

			get;

			set;

		}

		public string Data_45

		{

			get;

			set;

		}

		public string Data_46

		{

			get;

			set;

		}

		public string Data_47

		{

			get;

			set;

		}

		public string Data_48

		{

			get;

			set;

		}

		public string Data_49

		{

			get;

			set;

		}

		/// <summary>
		/// Halfway through the run; like every Data property, a value assigned here is neither
		/// validated nor mirrored into a neighbouring slot.
		/// </summary>
		public string Data_50

		{

			get;

			set;

		}

		public string Data_51

		{

			get;

			set;

		}

		public string Data_52

		{

			get;

			set;

		}

		public string Data_53

		{

			get;

			set;

		}

		public string Data_54

		{

			get;

			set;

		}

		public string Data_55

		{

			get;

			set;

		}

		public string Data_56

		{

			get;

			set;

		}

		public string Data_57

		{

			get;

			set;

		}

		public string Data_58

		{

			get;

			set;

		}

		public string Data_59

		{

			get;

			set;

		}

		public string Data_60

		{

			get;

			set;

		}

		public string Data_61

		{

			get;

			set;

		}

		public string Data_62

		{

			get;

			set;

		}

		public string Data_63

		{

			get;

			set;

		}

		public string Data_64

		{

			get;

			set;

		}

		public string Data_65

		{

			get;

			set;

		}

		public string Data_66

		{

			get;

			set;

		}

		public string Data_67

		{

			get;

			set;

		}

		public string Data_68

		{

			get;

			set;

		}

		public string Data_69

		{

			get;

			set;

		}

		public string Data_70

		{

			get;

			set;

		}

		public string Data_71

		{

			get;

			set;

		}

		public string Data_72

		{

			get;

			set;

		}

		public string Data_73

		{

			get;

			set;

		}

		public string Data_74

		{

			get;

			set;

		}

		public string Data_75

		{

			get;

			set;

		}

		public string Data_76

		{

			get;

			set;

		}

		public string Data_77

		{

			get;

			set;

		}

		public string Data_78

		{

			get;

			set;

		}

		public string Data_79

		{

			get;

			set;

		}

		public string Data_80

		{

			get;

			set;

		}

		public string Data_81

		{

			get;

			set;

		}

		public string Data_82

		{

			get;

			set;

		}

		public string Data_83

		{

			get;

			set;

		}

		public string Data_84

		{

			get;

			set;

		}

		public string Data_85

		{

			get;

			set;

		}

		public string Data_86

		{

			get;

			set;

		}

		public string Data_87

		{

			get;

			set;

		}

		public string Data_88

		{

			get;

			set;

		}

		public string Data_89

		{

			get;

			set;

		}

		public string Data_90

		{

			get;

			set;

		}

		public string Data_91

		{

			get;

			set;

		}

		public string Data_92

		{

			get;

			set;

		}

		public string Data_93

		{

			get;

			set;

		}

		public string Data_94

		{

			get;

			set;

		}

		public string Data_95

		{

			get;

			set;

		}

		public string Data_96

		{

			get;

			set;

		}

		public string Data_97

		{

			get;

			set;

		}

		public string Data_98

		{

			get;

			set;

		}

		public string Data_99

		{

			get;

			set;

		}

		/// <summary>
		/// Ends the run at 100; there is no Data_0 and no indexer, so code that loops over these
		/// values has to name each property explicitly, and adding a slot means adding another
		/// property here.
		/// </summary>
		public string Data_100

		{

			get;

			set;

		}
	}
}
