/*
 * Stores documentation entries as Index and Document string pairs and keeps them in one static
 * list shared across the program. Reading Climatisation_Documentation creates an empty list
 * whenever it finds the field null, so that getter does not hand back null.
 * Climatisation_Documentation_SansCreation reads and writes the same field without creating
 * anything and may return null. Either setter replaces the list for every later caller.
 */
using Torlavo.Virtualisation;
using System;
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_Climatisation_Documentation
    {
        public C_Climatisation_Documentation()
        {
        }

        /// <summary>
        /// Index is a free string; nothing here checks it for uniqueness, so two entries may share
        /// the same Index.
        /// </summary>
        private string _Index;
        private string _Document;


        public C_Climatisation_Documentation(string __Index, string __Document)
        {
            _Index = __Index;
            _Document = __Document;
        }

        public string Index
        {
            get
            {
                return _Index;
            }

            set
            {
                _Index = value;
            }
        }

        public string Document
        {
            get
            {
                return _Document;
            }

            set
            {
                _Document = value;
            }
        }
    }

    public class Liste_Climatisation_Documentation
    {
        private static List<C_Climatisation_Documentation> _Climatisation_Documentation;

        public Liste_Climatisation_Documentation()
        {
        }

        /// <summary>
        /// Calling this again after entries were added discards them, because it always assigns a
        /// new empty list.
        /// </summary>
        public static void Creer_Liste_Climatisation_Documentation()
        {
            Climatisation_Documentation = new List<C_Climatisation_Documentation>
            {
            };
        }

        public static List<C_Climatisation_Documentation> Climatisation_Documentation
        {
            get
            {
                if (_Climatisation_Documentation == null)
                {
                    Creer_Liste_Climatisation_Documentation();
                }

                return _Climatisation_Documentation;
            }

            set
            {
                _Climatisation_Documentation = value;
            }
        }

        public static List<C_Climatisation_Documentation> Climatisation_Documentation_SansCreation
        {
            get
            {
                return _Climatisation_Documentation;
            }

            set
            {
                _Climatisation_Documentation = value;
            }
        }
    }
}
