/*
 * Holds one record as a flat set of strings: a ClefComposant value plus fifty-one slots, Data_0
 * through Data_50. Each slot is a property that reads or writes its own backing field, with no
 * check, conversion or side effect. Nothing in the class fills, orders or links these values.
 * Callers alone decide what each slot holds and when it is set, and any instance can be filled in
 * any order.
 */
namespace Torlavo.Virtualisation
{
    /// <summary>
    /// There is no explicit constructor, so the compiler supplies a public parameterless one and
    /// every field starts as null. A slot read before any assignment returns null, not an empty
    /// string. Equals and GetHashCode are not overridden, so two instances with identical strings
    /// in every slot still compare unequal under default equality.
    /// </summary>
    public class C_Z_Hotel_VV_Chambre_Liste
    {
        /// <summary>
        /// Backing value for ClefComposant. The class never compares, validates or derives anything
        /// from it, so null, empty and duplicate values across instances are all accepted as
        /// stored.
        /// </summary>
        private string _ClefComposant;

        /// <summary>
        /// The slots are numbered from 0, giving fifty-one fields with the last index at 50. They
        /// are separate fields rather than an array, so there is no index-based access: code
        /// reaching slot n has to name the matching property directly.
        /// </summary>
        private string _Data_0;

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

        /// <summary>
        /// The setter stores whatever reference it receives, including null or an empty string. The
        /// getter hands back that same reference, and since .NET strings are immutable, callers
        /// cannot alter the stored text through it.
        /// </summary>
        public string ClefComposant
        {
            get
            {
                return this._ClefComposant;
            }
            set
            {
                this._ClefComposant = value;
            }
        }

        /// <summary>
        /// Every Data property below follows this same pattern: the getter returns its own field
        /// and the setter overwrites only that field. Writing one slot never affects another slot
        /// or ClefComposant.
        /// </summary>
        public string Data_0
        {
            get
            {
                return this._Data_0;
            }
            set
            {
                this._Data_0 = value;
            }
        }

        public string Data_1
        {
            get
            {
                return this._Data_1;
            }
            set
            {
                this._Data_1 = value;
            }
        }

        public string Data_2
        {
            get
            {
                return this._Data_2;
            }
            set
            {
                this._Data_2 = value;
            }
        }

        public string Data_3
        {
            get
            {
                return this._Data_3;
            }
            set
            {
                this._Data_3 = value;
            }
        }

        public string Data_4
        {
            get
            {
                return this._Data_4;
            }
            set
            {
                this._Data_4 = value;
            }
        }

        public string Data_5
        {
            get
            {
                return this._Data_5;
            }
            set
            {
                this._Data_5 = value;
            }
        }

        public string Data_6
        {
            get
            {
                return this._Data_6;
            }
            set
            {
                this._Data_6 = value;
            }
        }

        public string Data_7
        {
            get
            {
                return this._Data_7;
            }
            set
            {
                this._Data_7 = value;
            }
        }

        public string Data_8
        {
            get
            {
                return this._Data_8;
            }
            set
            {
                this._Data_8 = value;
            }
        }

        public string Data_9
        {
            get
            {
                return this._Data_9;
            }
            set
            {
                this._Data_9 = value;
            }
        }

        /// <summary>
        /// No property raises a change notification or keeps a modified flag. Code that needs to
        /// know whether a slot changed must keep the earlier value and compare it itself.
        /// </summary>
        public string Data_10
        {
            get
            {
                return this._Data_10;
            }
            set
            {
                this._Data_10 = value;
            }
        }

        public string Data_11
        {
            get
            {
                return this._Data_11;
            }
            set
            {
                this._Data_11 = value;
            }
        }

        public string Data_12
        {
            get
            {
                return this._Data_12;
            }
            set
            {
                this._Data_12 = value;
            }
        }

        public string Data_13
        {
            get
            {
                return this._Data_13;
            }
            set
            {
                this._Data_13 = value;
            }
        }

        public string Data_14
        {
            get
            {
                return this._Data_14;
            }
            set
            {
                this._Data_14 = value;
            }
        }

        public string Data_15
        {
            get
            {
                return this._Data_15;
            }
            set
            {
                this._Data_15 = value;
            }
        }

        public string Data_16
        {
            get
            {
                return this._Data_16;
            }
            set
            {
                this._Data_16 = value;
            }
        }

        public string Data_17
        {
            get
            {
                return this._Data_17;
            }
            set
            {
                this._Data_17 = value;
            }
        }

        public string Data_18
        {
            get
            {
                return this._Data_18;
            }
            set
            {
                this._Data_18 = value;
            }
        }

        public string Data_19
        {
            get
            {
                return this._Data_19;
            }
            set
            {
                this._Data_19 = value;
            }
        }

        /// <summary>
        /// Each access touches a single field without locking. One string reference assignment is
        /// atomic in .NET, but a series of sets across several slots is not grouped. Another thread
        /// can therefore observe some slots updated and others not yet.
        /// </summary>
        public string Data_20
        {
            get
            {
                return this._Data_20;
            }
            set
            {
                this._Data_20 = value;
            }
        }

        public string Data_21
        {
            get
            {
                return this._Data_21;
            }
            set
            {
                this._Data_21 = value;
            }
        }

        public string Data_22
        {
            get
            {
                return this._Data_22;
            }
            set
            {
                this._Data_22 = value;
            }
        }

        public string Data_23
        {
            get
            {
                return this._Data_23;
            }
            set
            {
                this._Data_23 = value;
            }
        }

        public string Data_24
        {
            get
            {
                return this._Data_24;
            }
            set
            {
                this._Data_24 = value;
            }
        }

        public string Data_25
        {
            get
            {
                return this._Data_25;
            }
            set
            {
                this._Data_25 = value;
            }
        }

        public string Data_26
        {
            get
            {
                return this._Data_26;
            }
            set
            {
                this._Data_26 = value;
            }
        }

        public string Data_27
        {
            get
            {
                return this._Data_27;
            }
            set
            {
                this._Data_27 = value;
            }
        }

        public string Data_28
        {
            get
            {
                return this._Data_28;
            }
            set
            {
                this._Data_28 = value;
            }
        }

        public string Data_29
        {
            get
            {
                return this._Data_29;
            }
            set
            {
                this._Data_29 = value;
            }
        }

        /// <summary>
        /// The setter does no length or format check. Any text the caller assigns, including
        /// whitespace-only strings, is kept unchanged.
        /// </summary>
        public string Data_30
        {
            get
            {
                return this._Data_30;
            }
            set
            {
                this._Data_30 = value;
            }
        }

        public string Data_31
        {
            get
            {
                return this._Data_31;
            }
            set
            {
                this._Data_31 = value;
            }
        }

        public string Data_32
        {
            get
            {
                return this._Data_32;
            }
            set
            {
                this._Data_32 = value;
            }
        }

        public string Data_33
        {
            get
            {
                return this._Data_33;
            }
            set
            {
                this._Data_33 = value;
            }
        }

        public string Data_34
        {
            get
            {
                return this._Data_34;
            }
            set
            {
                this._Data_34 = value;
            }
        }

        public string Data_35
        {
            get
            {
                return this._Data_35;
            }
            set
            {
                this._Data_35 = value;
            }
        }

        public string Data_36
        {
            get
            {
                return this._Data_36;
            }
            set
            {
                this._Data_36 = value;
            }
        }

        public string Data_37
        {
            get
            {
                return this._Data_37;
            }
            set
            {
                this._Data_37 = value;
            }
        }

        public string Data_38
        {
            get
            {
                return this._Data_38;
            }
            set
            {
                this._Data_38 = value;
            }
        }

        public string Data_39
        {
            get
            {
                return this._Data_39;
            }
            set
            {
                this._Data_39 = value;
            }
        }

        /// <summary>
        /// Reading a slot has no side effect, so the getter can be called any number of times and
        /// in any order relative to the other slots.
        /// </summary>
        public string Data_40
        {
            get
            {
                return this._Data_40;
            }
            set
            {
                this._Data_40 = value;
            }
        }

        public string Data_41
        {
            get
            {
                return this._Data_41;
            }
            set
            {
                this._Data_41 = value;
            }
        }

        public string Data_42
        {
            get
            {
                return this._Data_42;
            }
            set
            {
                this._Data_42 = value;
            }
        }

        public string Data_43
        {
            get
            {
                return this._Data_43;
            }
            set
            {
                this._Data_43 = value;
            }
        }

        public string Data_44
        {
            get
            {
                return this._Data_44;
            }
            set
            {
                this._Data_44 = value;
            }
        }

        public string Data_45
        {
            get
            {
                return this._Data_45;
            }
            set
            {
                this._Data_45 = value;
            }
        }

        public string Data_46
        {
            get
            {
                return this._Data_46;
            }
            set
            {
                this._Data_46 = value;
            }
        }

        public string Data_47
        {
            get
            {
                return this._Data_47;
            }
            set
            {
                this._Data_47 = value;
            }
        }

        public string Data_48
        {
            get
            {
                return this._Data_48;
            }
            set
            {
                this._Data_48 = value;
            }
        }

        public string Data_49
        {
            get
            {
                return this._Data_49;
            }
            set
            {
                this._Data_49 = value;
            }
        }

        /// <summary>
        /// Data_50 is the highest slot. Nothing iterates over the slots, so a slot beyond it would
        /// need its own field and property, and any caller copying all slots would need to be
        /// extended by hand.
        /// </summary>
        public string Data_50
        {
            get
            {
                return this._Data_50;
            }

            set
            {
                this._Data_50 = value;
            }
        }
    }
}
