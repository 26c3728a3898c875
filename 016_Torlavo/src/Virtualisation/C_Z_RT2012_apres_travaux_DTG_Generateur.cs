/*
 * Holds three string values, ClefComposant, type and coherence, each behind a plain get/set with
 * no checks. A new instance has all three null until a caller sets them.
 */
using Serilog;
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
    public class C_Z_RT2012_apres_travaux_DTG_Generateur
    {

        #region "Fonctions privées liées."


        /// <summary>
        /// Each backing field is touched only by its own property; the class has no method that
        /// combines or validates these values.
        /// </summary>
        private string _ClefComposant;

        private string _type;

        private string _coherence;

        #endregion


        #region "Constructeurs."

        /// <summary>
        /// Constructeur : RAF
        /// </summary>
        /// <remarks></remarks>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Z_RT2012_apres_travaux_DTG_Generateur()
        {
        }

        #endregion

        #region "Les propriétés compilées"

        public string ClefComposant
        {
            // NoInlining stops the JIT from inlining this accessor, so every read and write stays
            // a real method call.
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

        public string type
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _type;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _type = value;
            }
        }

        public string coherence
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _coherence;
            }

            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _coherence = value;
            }
        }

        #endregion

    }
}
