/*
 * Groups the load (Charger_) and save (Sauvegarder_) entry points for a dossier's hotel data, with
 * one static method per category and per section, each taking the same database path and database
 * name. Categories H, RT, RL, VV and C carry room-list and room sections, M and VRT do not, and
 * only VV and C add a Surfaces_Pension section. Only the RL General pair reaches outside the
 * class. It takes the current client dossier from C_Base_Dossier and passes it, with both
 * arguments and the fixed key "Hotel_RL_General", to Charger or Sauvegarder. Every other load
 * returns true and every other save returns with no effect, so no call order between them matters.
 */
using Newtonsoft.Json;
using System.Runtime.CompilerServices;
using System.Security.Cryptography;
using System.Windows;
using System.Windows.Forms;
using MySql.Data.MySqlClient;
using Microsoft;
using Microsoft.VisualBasic.CompilerServices;

namespace Torlavo.Virtualisation
{
    /// <summary>
    /// No fields are declared, so the class keeps no state of its own; every method is static, and
    /// all but the RL General pair leave both of their arguments unread.
    /// </summary>
    public class Mdl_Hotel_Chargement_Sauvegarde
    {
        /// <summary>
        /// Builds an instance with nothing to set up; since every other member is static, callers
        /// reach the methods through the class name. NoInlining on each member stops the JIT from
        /// folding the call into its caller, so each method keeps its own stack frame.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public Mdl_Hotel_Chargement_Sauvegarde()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static bool Verifier_si_Lancement_depuis_le_module_impression()
        {
            return true;
        }

        /// <summary>
        /// Mission-type save: the body is empty, so the call returns at once for any path or base
        /// name, null included, and writes nothing.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_General_Type_Mission(string chemin_base_donnees, string base_de_donnee)
        {
        }

        /// <summary>
        /// Mission-type load: returns true without opening the path or reading the base, so
        /// Charger_Hotel_General_Type_Mission(null, null) also gives true.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_General_Type_Mission(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        /// <summary>
        /// H loads start here: nine sections from General to Resultats_CriteresObligatoires, room
        /// list and room included, each returning true for any arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_H_General(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_H_Reperage(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        /// <summary>
        /// H room-list load sits beside the single-room load; both return true, so loading the list
        /// first or the room first gives the same result.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_H_Chambre_Liste(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_H_Chambre(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_H_Surfaces(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_H_CriteresObligatoires_NonObtenus(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_H_CriteresCarte_NonObtenus(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_H_Resultats_CriteresCarte(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_H_Resultats_CriteresObligatoires(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        /// <summary>
        /// H saves match the nine H loads one for one, with Surfaces placed before the room
        /// sections here; the declaration order has no effect on calls, and each body is empty, so
        /// the arguments are never read.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_H_General(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_H_Reperage(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_H_Surfaces(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_H_Chambre_Liste(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_H_Chambre(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_H_CriteresObligatoires_NonObtenus(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_H_CriteresCarte_NonObtenus(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_H_Resultats_CriteresCarte(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_H_Resultats_CriteresObligatoires(string chemin_base_donnees, string base_de_donnee)
        {
        }

        /// <summary>
        /// M loads come in seven sections, with no room-list or room entries; each returns true,
        /// for example Charger_Hotel_M_Surfaces(null, null) gives true.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_M_General(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_M_Reperage(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_M_Surfaces(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_M_CriteresObligatoires_NonObtenus(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_M_CriteresCarte_NonObtenus(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_M_Resultats_CriteresCarte(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_M_Resultats_CriteresObligatoires(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        /// <summary>
        /// Seven M saves match the seven M loads by section name; each returns without writing, so
        /// calling them in any order, or more than once, changes nothing.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_M_General(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_M_Reperage(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_M_Surfaces(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_M_CriteresObligatoires_NonObtenus(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_M_CriteresCarte_NonObtenus(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_M_Resultats_CriteresCarte(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_M_Resultats_CriteresObligatoires(string chemin_base_donnees, string base_de_donnee)
        {
        }

        /// <summary>
        /// RT loads cover the same nine sections as H, room list and room included; each returns
        /// true and leaves both arguments unused.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_RT_General(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_RT_Reperage(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        /// <summary>
        /// RT room-list load, paired with Sauvegarder_Hotel_RT_Chambre_Liste further down; neither
        /// body reads its inputs.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_RT_Chambre_Liste(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_RT_Chambre(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_RT_Surfaces(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_RT_CriteresObligatoires_NonObtenus(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_RT_CriteresCarte_NonObtenus(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_RT_Resultats_CriteresCarte(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_RT_Resultats_CriteresObligatoires(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        /// <summary>
        /// RT saves, nine in all, one per RT load; none reads its arguments, so a path or base name
        /// that does not exist passes without error.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_RT_General(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_RT_Reperage(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_RT_Surfaces(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_RT_Chambre_Liste(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_RT_Chambre(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_RT_CriteresObligatoires_NonObtenus(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_RT_CriteresCarte_NonObtenus(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_RT_Resultats_CriteresCarte(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_RT_Resultats_CriteresObligatoires(string chemin_base_donnees, string base_de_donnee)
        {
        }

        /// <summary>
        /// VRT follows the M layout: seven load sections with no room list or room, each returning
        /// true.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_VRT_General(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_VRT_Reperage(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_VRT_Surfaces(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_VRT_CriteresObligatoires_NonObtenus(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_VRT_CriteresCarte_NonObtenus(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_VRT_Resultats_CriteresCarte(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_VRT_Resultats_CriteresObligatoires(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        /// <summary>
        /// Seven VRT saves pair with the VRT loads; their bodies are empty, so no exception can
        /// come out of these calls.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_VRT_General(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_VRT_Reperage(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_VRT_Surfaces(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_VRT_CriteresObligatoires_NonObtenus(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_VRT_CriteresCarte_NonObtenus(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_VRT_Resultats_CriteresCarte(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_VRT_Resultats_CriteresObligatoires(string chemin_base_donnees, string base_de_donnee)
        {
        }

        /// <summary>
        /// RL-category loads, including room list and rooms. The general one reads its part from the
        /// dossier's base; the others always return true.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_RL_General(string chemin_base_donnees, string base_de_donnee)
        {
            // Dossier_client_courant() is called before Charger, so the dossier used is whichever
            // one is current at the moment of the call. The bool from Charger is passed straight
            // back, which makes this the only load whose result can depend on its inputs. Its key
            // literal matches the one in Sauvegarder_Hotel_RL_General, so both address the same
            // named part; keep the two strings identical when editing either.
            return C_Base_Dossier.Charger(C_Base_Dossier.Dossier_client_courant(), chemin_base_donnees, base_de_donnee, "Hotel_RL_General");
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_RL_Reperage(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        /// <summary>
        /// RL room-list and room loads return true, like the other RL sections after General.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_RL_Chambre_Liste(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_RL_Chambre(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_RL_Surfaces(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_RL_CriteresObligatoires_NonObtenus(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_RL_CriteresCarte_NonObtenus(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_RL_Resultats_CriteresCarte(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_RL_Resultats_CriteresObligatoires(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        /// <summary>
        /// RL-category saves. The general one writes its part to the dossier's base; the others write
        /// nothing.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_RL_General(string chemin_base_donnees, string base_de_donnee)
        {
            // Uses the same argument order as the load: current dossier, path, base name, then the
            // key "Hotel_RL_General". Since this method returns void, any value Sauvegarder may
            // return does not reach the caller.
            C_Base_Dossier.Sauvegarder(C_Base_Dossier.Dossier_client_courant(), chemin_base_donnees, base_de_donnee, "Hotel_RL_General");
        }

        /// <summary>
        /// The eight RL saves after General take the same two arguments but leave them unread; for
        /// RL, only General is written.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_RL_Reperage(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_RL_Surfaces(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_RL_Chambre_Liste(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_RL_Chambre(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_RL_CriteresObligatoires_NonObtenus(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_RL_CriteresCarte_NonObtenus(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_RL_Resultats_CriteresCarte(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_RL_Resultats_CriteresObligatoires(string chemin_base_donnees, string base_de_donnee)
        {
        }

        /// <summary>
        /// VV loads add a tenth section, Surfaces_Pension, to the nine shared with H and RT; all
        /// ten return true.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_VV_General(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_VV_Reperage(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_VV_Chambre_Liste(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_VV_Chambre(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_VV_Surfaces(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        /// <summary>
        /// Surfaces_Pension exists only for VV and C, next to the plain Surfaces section; like
        /// Surfaces, it returns true.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_VV_Surfaces_Pension(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_VV_CriteresObligatoires_NonObtenus(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_VV_CriteresCarte_NonObtenus(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_VV_Resultats_CriteresCarte(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_VV_Resultats_CriteresObligatoires(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        /// <summary>
        /// Ten VV saves, one per VV load, each with an empty body.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_VV_General(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_VV_Reperage(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_VV_Surfaces(string chemin_base_donnees, string base_de_donnee)
        {
        }

        /// <summary>
        /// VV pension-surfaces save, the counterpart of Charger_Hotel_VV_Surfaces_Pension; it
        /// writes nothing.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_VV_Surfaces_Pension(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_VV_Chambre_Liste(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_VV_Chambre(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_VV_CriteresObligatoires_NonObtenus(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_VV_CriteresCarte_NonObtenus(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_VV_Resultats_CriteresCarte(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_VV_Resultats_CriteresObligatoires(string chemin_base_donnees, string base_de_donnee)
        {
        }

        /// <summary>
        /// C loads repeat the VV layout of ten sections, pension surfaces included, and each
        /// returns true for any path and base name.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_C_General(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_C_Reperage(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_C_Chambre_Liste(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_C_Chambre(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_C_Surfaces(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        /// <summary>
        /// C pension-surfaces load; with its VV counterpart, it is one of only two loads for this
        /// section, and it returns true.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_C_Surfaces_Pension(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_C_CriteresObligatoires_NonObtenus(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_C_CriteresCarte_NonObtenus(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_C_Resultats_CriteresCarte(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static bool Charger_Hotel_C_Resultats_CriteresObligatoires(string chemin_base_donnees, string base_de_donnee)
        {
            return true;
        }

        /// <summary>
        /// Ten C saves end the class; like every save outside RL General, each returns at once, so
        /// repeated calls change nothing.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_C_General(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_C_Reperage(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_C_Surfaces(string chemin_base_donnees, string base_de_donnee)
        {
        }

        /// <summary>
        /// C pension-surfaces save, paired with the load of the same section; its body is empty
        /// like those around it.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_C_Surfaces_Pension(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_C_Chambre_Liste(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_C_Chambre(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_C_CriteresObligatoires_NonObtenus(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_C_CriteresCarte_NonObtenus(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_C_Resultats_CriteresCarte(string chemin_base_donnees, string base_de_donnee)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Sauvegarder_Hotel_C_Resultats_CriteresObligatoires(string chemin_base_donnees, string base_de_donnee)
        {
        }
    }
}
