/*
 * Holds one type table entry as three strings, Code, Type and Categorie, each read and written
 * through a property with no validation, so a new instance has all three null and any value, empty
 * or null, is stored unchanged.
 */
using System;


namespace Torlavo.mDPE
{
    class C_DPE_Type_ERP
    {
        //--------------------------------------------------
        //----------------- VARIABLES INTERNES 

        private string _Code;
        private string _Type;
        private string _Categorie; 

        public C_DPE_Type_ERP()
        {
        }

        public string Code
        {
            get { return this._Code; }

            set
            {
                this._Code = value;
            }
        }
        public string Type
        {
            get { return this._Type; }

            set
            {
                this._Type = value;
            }
        }
        public string Categorie
        {
            get { return this._Categorie; }

            set
            {
                this._Categorie = value;
            }
        }


    }
}
