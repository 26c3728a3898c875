/*
 * Holds one row of the Version table as filled by Creer_Version: id, Version and Version2 are
 * plain strings stored and returned unchanged with no validation, so they stay null until set, and
 * database nulls arrive as empty strings through ToString.
 */
using System;

namespace Torlavo.Virtualisation
{
    class C_Version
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
