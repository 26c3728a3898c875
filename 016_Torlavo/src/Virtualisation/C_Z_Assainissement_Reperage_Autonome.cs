/*
 * Holds one record as fifteen string slots, Data_1 to Data_15, plus a numeric @ref value. Every
 * property is direct storage with no validation. No constructor is declared, so a new instance has
 * null in each data slot and 0 in @ref. Unlike C_Z_Assainissement_Reperage, it has no photo slots
 * and no static counter. The two types share no base, so values must be copied property by
 * property between them.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_Assainissement_Reperage_Autonome
    {
        
        /// <summary>
        /// Like every data slot here, this is text only, so numeric or date content stays unparsed.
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
        /// <summary>
        /// This is a long, not a string, so an unset value is 0 rather than null and cannot be told
        /// apart from an explicit 0.
        /// </summary>
        private long _ref ;

        
        
        /// <summary>
        /// The getter and setter pass the field through unchanged, the same pattern that Data_2 to
        /// Data_15 use below.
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
        
        /// <summary>
        /// Last string slot. There is no Data_16 to Data_24 here, so values from the longer
        /// C_Z_Assainissement_Reperage layout have no slot past this point.
        /// </summary>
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
        
        /// <summary>
        /// Written with the @ prefix because ref is a C# keyword, so callers must write obj.@ref.
        /// Reflection reports the property name as ref, without the @.
        /// </summary>
        public long @ref
        {
            get
            {
                return this._ref;
            }
            set
            {
                this._ref = value;
            }
        }        
                
    }
}
