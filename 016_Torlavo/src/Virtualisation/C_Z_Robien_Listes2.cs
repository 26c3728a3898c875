/*
 * Stores a ClefComposant plus nine string slots, Data_1 to Data_9, each a plain get/set over its
 * own field. Nothing is parsed, checked or derived: a getter returns exactly what its setter
 * received, and a fresh instance reads null in all ten. The only constructor takes no arguments,
 * so callers fill the object one property at a time after creating it.
 */
using Serilog;
using System.Runtime.CompilerServices;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace Torlavo.Virtualisation
{
    public class C_Z_Robien_Listes2
    {
        #region "Fonctions privées liées."

        /// <summary>
        /// Backing fields, one per property, all null until set; no member of the class reads one
        /// field to compute another.
        /// </summary>
        private string _ClefComposant;

        private string _Data_1;

        private string _Data_2;

        private string _Data_3;

        private string _Data_4;

        private string _Data_5;

        private string _Data_6;

        private string _Data_7;

        private string _Data_8;

        private string _Data_9;

        #endregion

        #region "Constructeurs."

        /// <summary>
        /// Leaves every field null, including ClefComposant, so a caller that needs a key must
        /// assign it.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Z_Robien_Listes2()
        {
        }

        #endregion

        #region "Les propriétés compilées"

        public string ClefComposant
        {
            // NoInlining on each accessor keeps the JIT from inlining it, so each get or set stays
            // a separate method call.
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _ClefComposant;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _ClefComposant = value;
            }
        }

        /// <summary>
        /// Data_1 through Data_9 share this same shape. Nothing indexes them by number, so adding a
        /// tenth slot takes a new field plus a matching property.
        /// </summary>
        public string Data_1
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Data_1;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Data_1 = value;
            }
        }

        public string Data_2
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Data_2;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Data_2 = value;
            }
        }

        public string Data_3
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Data_3;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Data_3 = value;
            }
        }

        public string Data_4
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Data_4;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Data_4 = value;
            }
        }

        public string Data_5
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Data_5;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Data_5 = value;
            }
        }

        public string Data_6
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Data_6;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Data_6 = value;
            }
        }

        public string Data_7
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Data_7;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Data_7 = value;
            }
        }

        public string Data_8
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Data_8;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Data_8 = value;
            }
        }

        /// <summary>
        /// This is the last slot. An empty string and null stay distinct here because the setter
        /// stores the value unchanged.
        /// </summary>
        public string Data_9
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Data_9;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Data_9 = value;
            }
        }

        #endregion
    }
}
