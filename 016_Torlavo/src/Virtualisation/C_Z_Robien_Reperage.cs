/*
 * Stores fifteen string values: a ClefComposant, eleven numbered slots Data_1 to Data_11, and
 * photo, Travaux and Travauxclefs. Each is a plain get/set over its own private field. No property
 * parses, checks or derives anything, so each getter returns exactly what its setter last
 * received, or null on a new instance. The class has no behaviour beyond construction and these
 * accessors, and it gives the numbered slots no meaning of its own.
 */
using Torlavo.Virtualisation;
using Serilog;
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
    public class C_Z_Robien_Reperage
    {

        #region "Fonctions privées liées."

        /// <summary>
        /// Backing fields, one per property; none is read or written anywhere in the class except
        /// by its own accessors.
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

        private string _Data_10;

        private string _Data_11;

        /// <summary>
        /// Held as a string like every other field; no conversion happens on get or set.
        /// </summary>
        private string _photo;

        /// <summary>
        /// Travaux and Travauxclefs are separate fields with no link kept between them, so setting
        /// one leaves the other as it was.
        /// </summary>
        private string _Travaux;

        private string _Travauxclefs;

        #endregion


        #region "Constructeurs."

        /// <summary>
        /// Constructeur : RAF
        /// </summary>
        /// <remarks></remarks>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Z_Robien_Reperage()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Z_Robien_Reperage(C_Z_Robien_Reperage _C_Z_Robien_Reperage)
        {
        }

        #endregion


        #region "Les propriétés compilées"

        public string ClefComposant
        {
            // NoInlining keeps the JIT from inlining this accessor, so each read or write stays a
            // real method call.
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
        /// Data_1 through Data_11 all follow this pattern. Nothing indexes them, so each slot is
        /// reached only by its own name.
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

        public string Data_10
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Data_10;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Data_10 = value;
            }
        }

        /// <summary>
        /// Data_11 is the highest numbered slot. There is no collection behind the slots, so adding
        /// another takes a new field and property.
        /// </summary>
        public string Data_11
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Data_11;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Data_11 = value;
            }
        }

        /// <summary>
        /// Stores the value unchanged, so null, an empty string and whitespace stay distinct for
        /// any caller that tests this value.
        /// </summary>
        public string photo
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _photo;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _photo = value;
            }
        }

        public string Travaux
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Travaux;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Travaux = value;
            }
        }

        /// <summary>
        /// This is the last property. Like the rest it accepts null, so readers must handle a value
        /// that was never assigned.
        /// </summary>
        public string Travauxclefs
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _Travauxclefs;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _Travauxclefs = value;
            }
        }

        #endregion

    }
}
