/*
 * Holds one row of the clef_ss table as filled by Creer_Clefs_bases: id, Version and Version2 are
 * strings whose getters return the backing field and whose setters store the value unchecked, so a
 * new instance has all three null until set.
 */
using System;

namespace Torlavo.Virtualisation
{
    internal class C_Clefs_bases
    {
        private string _id;
        private string _Version;
        private string _Version2;



        //Propriétés de classe
        public string id
        {
            get
            {
                return _id;
            }
            set
            {
                _id = value;
            }
        }

        public string Version
        {
            get
            {
                return _Version;
            }
            set
            {
                _Version = value;
            }
        }

        public string Version2
        {
            get
            {
                return _Version2;
            }
            set
            {
                _Version2 = value;
            }
        }

        
    }
}
