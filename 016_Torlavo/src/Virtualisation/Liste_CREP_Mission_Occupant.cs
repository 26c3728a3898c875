/*
 * Exposes one process-wide static list of occupant records through a public property that any
 * caller can read or replace.
 */
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class Liste_CREP_Mission_Occupant
    {
        static List<C_CREP_Mission_Occupant> _CREP_Mission_Occupant;

        public static List<C_CREP_Mission_Occupant> CREP_Mission_Occupant { get; set; }

        public static void Creer_CREP_Mission_Occupant()
        {
        }
    }
}
