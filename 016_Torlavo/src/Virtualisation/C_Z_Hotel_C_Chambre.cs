/*
 * Holds one record of thirty-three string values in a plain class with no behaviour of its own.
 * Each public property reads and writes its own private backing field directly, so no property
 * affects another. No value is checked, trimmed or converted, and the order in which properties
 * are set does not matter. Every value starts as null until assigned, because string fields
 * default to null and no constructor sets them. The class shares no static state, so separate
 * instances are fully independent of each other.
 */
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Has only the implicit parameterless constructor, so an instance is created empty and then
    /// filled through its setters. A property left unset reads back as null, not as an empty
    /// string, and callers must allow for that before calling string methods on it.
    /// </summary>
    public class C_Z_Hotel_C_Chambre
    {
        /// <summary>
        /// Backing fields, one per property below; each is touched only by its own getter and
        /// setter, so any rename must keep the field and property pair matched.
        /// </summary>
        string _ClefComposant;
        string _ref;
        string _id_chambre;
        /// <summary>
        /// The thirty numbered fields are independent slots with no shared meaning enforced here.
        /// Data_1 and Data_10 are unrelated as far as this class is concerned, and nothing ties the
        /// number to a position in any list or array.
        /// </summary>
        string _Data_1;
        string _Data_2;
        string _Data_3;
        string _Data_4;
        string _Data_5;
        string _Data_6;
        string _Data_7;
        string _Data_8;
        string _Data_9;
        string _Data_10;
        string _Data_11;
        string _Data_12;
        string _Data_13;
        string _Data_14;
        string _Data_15;
        string _Data_16;
        string _Data_17;
        string _Data_18;
        string _Data_19;
        string _Data_20;
        string _Data_21;
        string _Data_22;
        string _Data_23;
        string _Data_24;
        string _Data_25;
        string _Data_26;
        string _Data_27;
        string _Data_28;
        string _Data_29;
        string _Data_30;


        /// <summary>
        /// Plain pass-through property: the setter stores whatever it receives, including null or
        /// an empty string, and the getter returns that same reference unchanged.
        /// </summary>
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
        /// The @ prefix lets the C# keyword ref serve as a property name; reflection and other .NET
        /// languages see the member simply as ref, without the prefix.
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
        /// <summary>
        /// Accepts any string like the other properties; no format or uniqueness is checked, so two
        /// instances may carry the same value here.
        /// </summary>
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
        /// <summary>
        /// Data_1 through Data_30 all follow this same getter and setter pattern; adding a slot
        /// means adding both a field and a property by hand, since nothing in this class generates
        /// or iterates over them.
        /// </summary>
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
        /// <summary>
        /// Setting one slot never clears or changes any other, so a partial update leaves earlier
        /// values in the remaining slots in place.
        /// </summary>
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

        /// <summary>
        /// Behaves exactly like its neighbours; the blank line before it is layout only.
        /// </summary>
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
        /// Last numbered slot; the class keeps no count or collection of slots, so any code that
        /// addresses Data_1 to Data_30 by name, for example through reflection, must be changed if
        /// slots are added or removed.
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
    }
}
