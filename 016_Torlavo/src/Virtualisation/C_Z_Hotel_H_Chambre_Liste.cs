/*
 * Holds one record as a key string plus fifty-one separate string slots, each a private field
 * behind a get/set property that stores and returns values as given. Nothing in the class fills,
 * checks or links these values. Callers may set and read them in any order, and each property
 * returns whatever was last assigned to it.
 */
using System.Data.SqlClient; 
using System.Windows.Forms;
using Microsoft.VisualBasic;
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation 
{
    /// <summary>
    /// No member depends on another, so ClefComposant and the Data slots can be assigned
    /// independently. Nothing ties the key to the slot values.
    /// </summary>
    public class C_Z_Hotel_H_Chambre_Liste
    {
        #region " Membres "
        /// <summary>
        /// Starts as null and is reached only through the ClefComposant property.
        /// </summary>
        private string _ClefComposant;
        #endregion
        #region " Constructeur "
        /// <summary>
        /// Takes no arguments and assigns nothing, so every backing field of a new instance is null
        /// until a caller sets it. The base() call goes to object, whose constructor does nothing.
        /// </summary>
        public C_Z_Hotel_H_Chambre_Liste() : base()
        {
        }
        #endregion
        #region " Propriétés "
        /// <summary>
        /// Accepts any string, including null or empty, and does not compare keys across instances.
        /// Any uniqueness of keys must therefore be kept by callers.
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
        // Champs pour Data_0 à Data_50 (51 colonnes)
        private string _Data_0;
        /// <summary>
        /// Every Data_n property below follows this pattern. The getter returns its own backing
        /// field and the setter overwrites only that field, with no trimming, length limit or null
        /// check. Reading a slot that was never assigned yields null rather than an empty string,
        /// so code that calls string methods on the result must allow for null.
        /// </summary>
        public string Data_0
        {
            get
            {
                return _Data_0;
            }
            set
            {
                // Strings are immutable, so if the caller later assigns a different string to the
                // variable it passed, the stored value does not change.
                _Data_0 = value;
            }
        }
        private string _Data_1;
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
        private string _Data_2;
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
        private string _Data_3;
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
        private string _Data_4;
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
        private string _Data_5;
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
        private string _Data_6;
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
        private string _Data_7;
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
        private string _Data_8;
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
        private string _Data_9;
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
        private string _Data_10;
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
        private string _Data_11;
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
        private string _Data_12;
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
        private string _Data_13;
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
        private string _Data_14;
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
        private string _Data_15;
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
        private string _Data_16;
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
        private string _Data_17;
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
        private string _Data_18;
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
        private string _Data_19;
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
        private string _Data_20;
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
        private string _Data_21;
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
        private string _Data_22;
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
        private string _Data_23;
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
        /// <summary>
        /// The slots are separate named properties with no indexer or collection over them. Code
        /// that walks all of them has to name each property or reach them through reflection, and
        /// the property names must keep exactly this Data_n form for such code to find them.
        /// </summary>
        private string _Data_24;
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
        private string _Data_25;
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
        private string _Data_26;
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
        private string _Data_27;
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
        private string _Data_28;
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
        private string _Data_29;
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
        private string _Data_30;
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
        private string _Data_31;
        public string Data_31
        {
            get
            {
                return _Data_31;
            }
            set
            {
                _Data_31 = value;
            }
        }
        private string _Data_32;
        public string Data_32
        {
            get
            {
                return _Data_32;
            }
            set
            {
                _Data_32 = value;
            }
        }
        private string _Data_33;
        public string Data_33
        {
            get
            {
                return _Data_33;
            }
            set
            {
                _Data_33 = value;
            }
        }
        private string _Data_34;
        public string Data_34
        {
            get
            {
                return _Data_34;
            }
            set
            {
                _Data_34 = value;
            }
        }
        private string _Data_35;
        public string Data_35
        {
            get
            {
                return _Data_35;
            }
            set
            {
                _Data_35 = value;
            }
        }
        private string _Data_36;
        public string Data_36
        {
            get
            {
                return _Data_36;
            }
            set
            {
                _Data_36 = value;
            }
        }
        private string _Data_37;
        public string Data_37
        {
            get
            {
                return _Data_37;
            }
            set
            {
                _Data_37 = value;
            }
        }
        private string _Data_38;
        public string Data_38
        {
            get
            {
                return _Data_38;
            }
            set
            {
                _Data_38 = value;
            }
        }
        private string _Data_39;
        public string Data_39
        {
            get
            {
                return _Data_39;
            }
            set
            {
                _Data_39 = value;
            }
        }
        private string _Data_40;
        public string Data_40
        {
            get
            {
                return _Data_40;
            }
            set
            {
                _Data_40 = value;
            }
        }
        private string _Data_41;
        public string Data_41
        {
            get
            {
                return _Data_41;
            }
            set
            {
                _Data_41 = value;
            }
        }
        private string _Data_42;
        public string Data_42
        {
            get
            {
                return _Data_42;
            }
            set
            {
                _Data_42 = value;
            }
        }
        private string _Data_43;
        public string Data_43
        {
            get
            {
                return _Data_43;
            }
            set
            {
                _Data_43 = value;
            }
        }
        private string _Data_44;
        public string Data_44
        {
            get
            {
                return _Data_44;
            }
            set
            {
                _Data_44 = value;
            }
        }
        private string _Data_45;
        public string Data_45
        {
            get
            {
                return _Data_45;
            }
            set
            {
                _Data_45 = value;
            }
        }
        private string _Data_46;
        public string Data_46
        {
            get
            {
                return _Data_46;
            }
            set
            {
                _Data_46 = value;
            }
        }
        private string _Data_47;
        public string Data_47
        {
            get
            {
                return _Data_47;
            }
            set
            {
                _Data_47 = value;
            }
        }
        private string _Data_48;
        public string Data_48
        {
            get
            {
                return _Data_48;
            }
            set
            {
                _Data_48 = value;
            }
        }
        private string _Data_49;
        public string Data_49
        {
            get
            {
                return _Data_49;
            }
            set
            {
                _Data_49 = value;
            }
        }
        /// <summary>
        /// This is the highest-numbered slot. The class has no member for a value past Data_50, so
        /// input with more values than this has nowhere to go here.
        /// </summary>
        private string _Data_50;
        public string Data_50
        {
            get
            {
                return _Data_50;
            }
            set
            {
                _Data_50 = value;
            }
        }
        #endregion
    }
}
