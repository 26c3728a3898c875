/*
 * Holds one record as thirty string slots: twenty-four generic values, Data_1 to Data_24, and six
 * photo references, Photo plus Photo_1 to Photo_5. The data fields carry no descriptive names, so
 * the meaning of each slot rests on the position that its writers and readers agree on.
 * Renumbering or reusing a slot changes what every caller reads there. Each property is plain
 * storage with no validation, so unset slots read as null. A single static counter sits beside the
 * instance fields and is shared by every instance rather than belonging to any one record.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_Assainissement_Reperage
    {
        
        /// <summary>
        /// Because it is static, it belongs to the type and all instances see one value. As a
        /// public field that is not readonly, any code can reassign it while the program runs. No
        /// member of this class reads or changes it, so it stays 42 until outside code does.
        /// </summary>
        public static int C_Z_Assainissement_Reperage_count = 42;     
        
        /// <summary>
        /// First of twenty-four string fields with no type checking. A number or date stored here
        /// remains text, and an empty string and null are distinct values that callers must handle
        /// separately.
        /// </summary>
        private string _Data_1 ;
        private string _Data_2 ;
        private string _Data_3 ;
        private string _Data_4 ;
        private string _Data_5 ;
        private string _Data_6 ;
        private string _Data_7 ;
        private string _Data_8 ;
        private string _Data_9 ;
        private string _Data_10 ;
        private string _Data_11 ;
        private string _Data_12 ;
        private string _Data_13 ;
        private string _Data_14 ;
        private string _Data_15 ;
        private string _Data_16 ;
        private string _Data_17 ;
        private string _Data_18 ;
        private string _Data_19 ;
        private string _Data_20 ;
        private string _Data_21 ;
        private string _Data_22 ;
        private string _Data_23 ;
        private string _Data_24 ;
        /// <summary>
        /// The photo fields hold strings only, so they carry whatever reference a caller stores,
        /// not the picture itself.
        /// </summary>
        private string _Photo ;
        private string _Photo_1 ;
        private string _Photo_2 ;
        private string _Photo_3 ;
        private string _Photo_4 ;
        private string _Photo_5 ;    
        
        
        /// <summary>
        /// Every Data property follows this pattern: the getter returns the field as it is and the
        /// setter overwrites it, so assigning null clears the slot.
        /// </summary>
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
        /// The numbering is not zero-padded, so sorting these names as text puts Data_10 between
        /// Data_1 and Data_2. Code that walks the slots by name should order them by the numeric
        /// suffix.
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
        
        /// <summary>
        /// The properties have no side effects, so reading or writing them in any order gives the
        /// same result.
        /// </summary>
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
        
        /// <summary>
        /// This is the last data slot. The numbered series stops at 24, so a caller that needs more
        /// values has no further property to use.
        /// </summary>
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
        
        /// <summary>
        /// Photo de repérage
        /// </summary>
        public string Photo
        {
            // Returns null until a value is set, with no fallback to Photo_1 or any other photo
            // slot.
            get
            {
                return this._Photo;
            }
            set
            {
                this._Photo = value;
            }
        }
        
        /// <summary>
        /// Photo de repérage 1
        /// </summary>
        public string Photo_1
        {
            // Independent of Photo: setting one photo slot never fills or shifts the others.
            get
            {
                return this._Photo_1;
            }
            set
            {
                this._Photo_1 = value;
            }
        }
        
        /// <summary>
        /// Photo de repérage 2
        /// </summary>
        public string Photo_2
        {
            get
            {
                return this._Photo_2;
            }
            set
            {
                this._Photo_2 = value;
            }
        }
        
        /// <summary>
        /// Photo de repérage 3
        /// </summary>
        public string Photo_3
        {
            get
            {
                return this._Photo_3;
            }
            set
            {
                this._Photo_3 = value;
            }
        }
        
        /// <summary>
        /// Photo de repérage 4
        /// </summary>
        public string Photo_4
        {
            get
            {
                return this._Photo_4;
            }
            set
            {
                this._Photo_4 = value;
            }
        }
        
        /// <summary>
        /// Photo de repérage 5
        /// </summary>
        public string Photo_5
        {
            // Sixth and final photo slot; together with Photo, the type holds at most six photo
            // references per instance.
            get
            {
                return this._Photo_5;
            }
            set
            {
                // Overwrites without checking the previous value, so a second assignment replaces
                // the first reference.
                this._Photo_5 = value;
            }
        }
                
    }
}
