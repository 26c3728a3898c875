/*
 * Keeps one list of C_Mode_DPEPlus_Ch_Esc_Clim entries in a static field shared by the whole
 * process, reachable through two static properties.
 */
using Torlavo.Virtualisation;
using System.Collections.Generic;

namespace Torlavo.mDPE
{
    class Liste_Mode_DPEPlus_Ch_Esc_Clim
    {
        /// <summary>
        /// Starts null; both properties below read and write this same field, so a list assigned
        /// through one is returned by the other.
        /// </summary>
        private static List<C_Mode_DPEPlus_Ch_Esc_Clim> _Mode_DPEPlus_Ch_Esc_Clim;

        public Liste_Mode_DPEPlus_Ch_Esc_Clim()
        {
        }

        public static void Creer_Mode_DPEPlus_Ch_Esc_Clim()
        {
        }

        // ---------------------------------

        public static List<C_Mode_DPEPlus_Ch_Esc_Clim> Mode_DPEPlus_Ch_Esc_Clim
        {
            get
            {
                return _Mode_DPEPlus_Ch_Esc_Clim;
            }
            set
            {
                _Mode_DPEPlus_Ch_Esc_Clim = value;
            }
        }

        // ---------------------------------

        public static List<C_Mode_DPEPlus_Ch_Esc_Clim> Mode_DPEPlus_Ch_Esc_Clim_SansCreation
        {
            get
            {
                return _Mode_DPEPlus_Ch_Esc_Clim;
            }
            set
            {
                _Mode_DPEPlus_Ch_Esc_Clim = value;
            }
        }
    }
}
