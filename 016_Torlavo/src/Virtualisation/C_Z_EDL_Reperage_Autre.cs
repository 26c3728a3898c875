/*
 * Holds extra data attached to a component: a ClefComposant key plus seven generic text slots
 * DATA1 to DATA7. Each property is a plain read and write of its own field with no checks, and all
 * fields start null. The static table name is shared by the type and read once from
 * Erreurs.Langue.Lecture when the class is first used.
 */
using System.ComponentModel.DataAnnotations;

namespace Torlavo.Virtualisation
{
    public class C_Z_EDL_Reperage_Autre
    {
        #region Constructeurs
        public C_Z_EDL_Reperage_Autre()
        {

        }
        #endregion

        #region struturentable
        /// <summary>
        /// The key is the only named column; any grouping or lookup by it takes place outside this
        /// class.
        /// </summary>
        private string _ClefComposant;
        /// <summary>
        /// The slots are positional: DATA3 always maps to _DATA3, and what each one means is set
        /// only by the code that fills and reads it.
        /// </summary>
        private string _DATA1;
        private string _DATA2;
        private string _DATA3;
        private string _DATA4;
        private string _DATA5;
        private string _DATA6;
        private string _DATA7;

        /// <summary>
        /// A failure in Lecture during type initialization shows up as a
        /// TypeInitializationException on first use of the class.
        /// </summary>
        public static string Table_Z_EDL_Reperage_Autre = Erreurs.Langue.Lecture (524, 8);

        #endregion
        #region proprietes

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

        public string DATA1
        {
            get
            {
                return _DATA1;
            }
            set
            {
                _DATA1 = value;
            }

        }
        public string DATA2
        {
            get
            {
                return _DATA2;
            }
            set
            {
                _DATA2 = value;
            }

        }
        public string DATA3
        {
            get
            {
                return _DATA3;
            }
            set
            {
                _DATA3 = value;
            }

        }
        public string DATA4
        {
            get
            {
                return _DATA4;
            }
            set
            {
                _DATA4 = value;
            }

        }
        public string DATA5
        {
            get
            {
                return _DATA5;
            }
            set
            {
                _DATA5 = value;
            }

        }
        public string DATA6
        {
            get
            {
                return _DATA6;
            }
            set
            {
                _DATA6 = value;
            }

        }
        public string DATA7
        {
            get
            {
                return _DATA7;
            }
            set
            {
                _DATA7 = value;
            }

        }
        #endregion
    }
}
