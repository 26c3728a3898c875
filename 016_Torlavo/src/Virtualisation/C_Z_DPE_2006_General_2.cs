/*
 * Holds seventy-five independent string values, each kept in its own private field and exposed
 * through a matching read-write property, with property SegmentN reading and writing field _Data_N
 * for every N from 1 to 75. No member contains logic beyond a plain read or assignment, so values
 * pass in and out unchanged and no call order is required. The type declares no constructor and no
 * initializer, so every value starts as null and stays null until its setter is called. Nothing
 * links one property to another, and the class keeps no shared state beyond these fields.
 */
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Because the class overrides neither Equals nor GetHashCode, two instances holding identical
    /// strings in every segment still compare unequal under the default reference equality, so code
    /// that needs value comparison has to compare the properties one by one. There is no locking,
    /// so concurrent writers to the same property on one instance race, and the last assignment
    /// wins.
    /// </summary>
    public class C_Z_DPE_2006_General_2
    {
        /// <summary>
        /// Backing store for Segment1. The fields are numbered to match their properties one to
        /// one, so renumbering a field without its property breaks that pairing. As reference-type
        /// fields with no initializer, each defaults to null when an instance is created.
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
        /// <summary>
        /// Highest-numbered field. The count of 75 is fixed at compile time, and there is no
        /// indexer or collection over the fields, so adding a seventy-sixth value means adding both
        /// a field and a property by hand.
        /// </summary>
        private string _Data_75;

        /// <summary>
        /// Reads and writes _Data_1 directly with no validation, trimming or length check, so null,
        /// an empty string and very long strings are all stored exactly as given.
        /// </summary>
        public string Segment1
        {
            // On a fresh instance this returns null, so a caller that uses the result, for example
            // by reading its Length, must check for null first.
            get => _Data_1;
            // Overwrites any previous value without keeping it. Because .NET strings are
            // immutable, a caller cannot later change the stored text through its own reference,
            // and can only replace it by setting the property again.
            set => _Data_1 = value;
        }

        public string Segment2
        {
            get => _Data_2;
            set => _Data_2 = value;
        }

        public string Segment3
        {
            get => _Data_3;
            set => _Data_3 = value;
        }

        public string Segment4
        {
            get => _Data_4;
            set => _Data_4 = value;
        }

        public string Segment5
        {
            get => _Data_5;
            set => _Data_5 = value;
        }

        public string Segment6
        {
            get => _Data_6;
            set => _Data_6 = value;
        }

        public string Segment7
        {
            get => _Data_7;
            set => _Data_7 = value;
        }

        public string Segment8
        {
            get => _Data_8;
            set => _Data_8 = value;
        }

        public string Segment9
        {
            get => _Data_9;
            set => _Data_9 = value;
        }

        /// <summary>
        /// Worked example of the pairing: after Segment10 = "abc", Segment10 returns "abc" while
        /// Segment11 still returns whatever it held before, or null if it was never set, because
        /// each property touches only its own field.
        /// </summary>
        public string Segment10
        {
            get => _Data_10;
            set => _Data_10 = value;
        }

        public string Segment11
        {
            get => _Data_11;
            set => _Data_11 = value;
        }

        public string Segment12
        {
            get => _Data_12;
            set => _Data_12 = value;
        }

        public string Segment13
        {
            get => _Data_13;
            set => _Data_13 = value;
        }

        public string Segment14
        {
            get => _Data_14;
            set => _Data_14 = value;
        }

        public string Segment15
        {
            get => _Data_15;
            set => _Data_15 = value;
        }

        public string Segment16
        {
            get => _Data_16;
            set => _Data_16 = value;
        }

        public string Segment17
        {
            get => _Data_17;
            set => _Data_17 = value;
        }

        public string Segment18
        {
            get => _Data_18;
            set => _Data_18 = value;
        }

        public string Segment19
        {
            get => _Data_19;
            set => _Data_19 = value;
        }

        public string Segment20
        {
            get => _Data_20;
            set => _Data_20 = value;
        }

        public string Segment21
        {
            get => _Data_21;
            set => _Data_21 = value;
        }

        public string Segment22
        {
            get => _Data_22;
            set => _Data_22 = value;
        }

        public string Segment23
        {
            get => _Data_23;
            set => _Data_23 = value;
        }

        public string Segment24
        {
            get => _Data_24;
            set => _Data_24 = value;
        }

        public string Segment25
        {
            get => _Data_25;
            set => _Data_25 = value;
        }

        public string Segment26
        {
            get => _Data_26;
            set => _Data_26 = value;
        }

        /// <summary>
        /// Setting a property to null is accepted and leaves it indistinguishable from one that was
        /// never assigned, since both read back as null.
        /// </summary>
        public string Segment27
        {
            get => _Data_27;
            set => _Data_27 = value;
        }

        public string Segment28
        {
            get => _Data_28;
            set => _Data_28 = value;
        }

        public string Segment29
        {
            get => _Data_29;
            set => _Data_29 = value;
        }

        public string Segment30
        {
            get => _Data_30;
            set => _Data_30 = value;
        }

        public string Segment31
        {
            get => _Data_31;
            set => _Data_31 = value;
        }

        public string Segment32
        {
            get => _Data_32;
            set => _Data_32 = value;
        }

        public string Segment33
        {
            get => _Data_33;
            set => _Data_33 = value;
        }

        public string Segment34
        {
            get => _Data_34;
            set => _Data_34 = value;
        }

        public string Segment35
        {
            get => _Data_35;
            set => _Data_35 = value;
        }

        public string Segment36
        {
            get => _Data_36;
            set => _Data_36 = value;
        }

        public string Segment37
        {
            get => _Data_37;
            set => _Data_37 = value;
        }

        public string Segment38
        {
            get => _Data_38;
            set => _Data_38 = value;
        }

        public string Segment39
        {
            get => _Data_39;
            set => _Data_39 = value;
        }

        /// <summary>
        /// All of these values are plain strings, so any numeric or date meaning a caller gives a
        /// segment must be parsed outside this class. No conversion or format check happens here.
        /// </summary>
        public string Segment40
        {
            get => _Data_40;
            set => _Data_40 = value;
        }

        public string Segment41
        {
            get => _Data_41;
            set => _Data_41 = value;
        }

        public string Segment42
        {
            get => _Data_42;
            set => _Data_42 = value;
        }

        public string Segment43
        {
            get => _Data_43;
            set => _Data_43 = value;
        }

        public string Segment44
        {
            get => _Data_44;
            set => _Data_44 = value;
        }

        public string Segment45
        {
            get => _Data_45;
            set => _Data_45 = value;
        }

        public string Segment46
        {
            get => _Data_46;
            set => _Data_46 = value;
        }

        public string Segment47
        {
            get => _Data_47;
            set => _Data_47 = value;
        }

        public string Segment48
        {
            get => _Data_48;
            set => _Data_48 = value;
        }

        public string Segment49
        {
            get => _Data_49;
            set => _Data_49 = value;
        }

        /// <summary>
        /// Like every property here, Segment50 is not virtual, so a derived class can hide it with
        /// new but cannot override it. Code holding a C_Z_DPE_2006_General_2 reference still
        /// reaches _Data_50 directly.
        /// </summary>
        public string Segment50
        {
            get => _Data_50;
            set => _Data_50 = value;
        }

        public string Segment51
        {
            get => _Data_51;
            set => _Data_51 = value;
        }

        public string Segment52
        {
            get => _Data_52;
            set => _Data_52 = value;
        }

        public string Segment53
        {
            get => _Data_53;
            set => _Data_53 = value;
        }

        public string Segment54
        {
            get => _Data_54;
            set => _Data_54 = value;
        }

        public string Segment55
        {
            get => _Data_55;
            set => _Data_55 = value;
        }

        public string Segment56
        {
            get => _Data_56;
            set => _Data_56 = value;
        }

        public string Segment57
        {
            get => _Data_57;
            set => _Data_57 = value;
        }

        public string Segment58
        {
            get => _Data_58;
            set => _Data_58 = value;
        }

        public string Segment59
        {
            get => _Data_59;
            set => _Data_59 = value;
        }

        /// <summary>
        /// Assigning the same string twice has no further effect. There is no change tracking or
        /// notification, so other code can learn that a value was altered only by reading it again.
        /// </summary>
        public string Segment60
        {
            get => _Data_60;
            set => _Data_60 = value;
        }

        public string Segment61
        {
            get => _Data_61;
            set => _Data_61 = value;
        }

        public string Segment62
        {
            get => _Data_62;
            set => _Data_62 = value;
        }

        public string Segment63
        {
            get => _Data_63;
            set => _Data_63 = value;
        }

        public string Segment64
        {
            get => _Data_64;
            set => _Data_64 = value;
        }

        public string Segment65
        {
            get => _Data_65;
            set => _Data_65 = value;
        }

        public string Segment66
        {
            get => _Data_66;
            set => _Data_66 = value;
        }

        public string Segment67
        {
            get => _Data_67;
            set => _Data_67 = value;
        }

        public string Segment68
        {
            get => _Data_68;
            set => _Data_68 = value;
        }

        public string Segment69
        {
            get => _Data_69;
            set => _Data_69 = value;
        }

        public string Segment70
        {
            get => _Data_70;
            set => _Data_70 = value;
        }

        public string Segment71
        {
            get => _Data_71;
            set => _Data_71 = value;
        }

        public string Segment72
        {
            get => _Data_72;
            set => _Data_72 = value;
        }

        public string Segment73
        {
            get => _Data_73;
            set => _Data_73 = value;
        }

        public string Segment74
        {
            get => _Data_74;
            set => _Data_74 = value;
        }

        /// <summary>
        /// Last property. It follows the same pattern as Segment1 and maps to _Data_75, which
        /// closes the one-to-one range of SegmentN to _Data_N for N from 1 to 75.
        /// </summary>
        public string Segment75
        {
            // Like every other getter, returns null until a value is assigned.
            get => _Data_75;
            // Stores the value reference as given, and no other field changes on this assignment.
            set => _Data_75 = value;
        }
    }
}
