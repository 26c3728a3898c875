using Serilog;
using System;
using System.Runtime.CompilerServices;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// Record of one insulation check after works: a component key, a resistance, a surface and a
    /// coherence value.
    /// </summary>
    public class C_Z_RT2012_apres_travaux_DTG_Isolation
    {


        #region "Fonctions privées liées."

        /// <summary>
        /// Fonction privée Get Set : ClefComposant
        /// </summary>
        /// <remarks></remarks>
        private string _ClefComposant;

        /// <summary>
        /// Fonction privée Get Set : resistance
        /// </summary>
        /// <remarks></remarks>
        private string _resistance;

        /// <summary>
        /// Fonction privée Get Set : surface
        /// </summary>
        /// <remarks></remarks>
        private string _surface;

        /// <summary>
        /// Fonction privée Get Set : coherence
        /// </summary>
        /// <remarks></remarks>
        private string _coherence;

        #endregion


        #region "Constructeurs."

        /// <summary>
        /// Constructeur : RAF
        /// </summary>
        /// <remarks></remarks>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Z_RT2012_apres_travaux_DTG_Isolation()
        {
        }

        #endregion

        #region "Les propriétés compilées"

        /// <summary>
        /// Public Get Set propriété : ClefComposant
        /// </summary>
        /// <value> _ClefComposant
        /// Return : Retourne la valeur avec un accesseur Get.
        /// Alimente : Alimente la valeur avec un accesseur Set.
        /// </value>
        /// <returns>Type : String</returns>
        /// <remarks></remarks>
        public string ClefComposant
        {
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
        /// Public Get Set propriété : resistance
        /// </summary>
        /// <value> _resistance
        /// Return : Retourne la valeur avec un accesseur Get.
        /// Alimente : Alimente la valeur avec un accesseur Set.
        /// </value>
        /// <returns>Type : String</returns>
        /// <remarks></remarks>
        public string resistance
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _resistance;
            }

            // Resistance is kept as a string. Any number a caller needs has to be parsed there,
            // and text that cannot be parsed is stored here without complaint.
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _resistance = value;
            }
        }

        /// <summary>
        /// Public Get Set propriété : surface
        /// </summary>
        /// <value> _surface
        /// Return : Retourne la valeur avec un accesseur Get.
        /// Alimente : Alimente la valeur avec un accesseur Set.
        /// </value>
        /// <returns>Type : String</returns>
        /// <remarks></remarks>
        public string surface
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return _surface;
            }

            // Surface is also held as text with no unit or range check. A negative or empty value
            // is accepted unchanged.
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
                _surface = value;
            }
        }

        /// <summary>
        /// Public Get Set propriété : coherence
        /// </summary>
        /// <value> _coherence
        /// Return : Retourne la valeur avec un accesseur Get.
        /// Alimente : Alimente la valeur avec un accesseur Set.
        /// </value>
        /// <returns>Type : String</returns>
        /// <remarks></remarks>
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
