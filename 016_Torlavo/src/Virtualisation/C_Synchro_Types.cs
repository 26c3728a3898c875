/*
 * Groups parameterless static string accessors, one per name, into two sets. The first set covers
 * the transfer life cycle (to process, transferred, received, sending, receiving, to verify, to
 * update, failure, conflict). The second set covers five quarantine cases. The class also has a
 * static string-to-string conversion helper and one instance method that receives a
 * Frame_Ajout_RDV by reference. Because the accessors are static, callers read them without
 * creating an instance, unlike Traduction_FrameAjoutRDV.
 */
using System.Reflection.Emit;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Torlavo.Fonction_Communes;
using Torlavo.Fonction_Communes.C_Fonction_Message;
using Torlavo.Fonction_Communes.C_Fonction_Metier;
using RalsaLin.Dao;
using Torlavo.Rapports.C_Fonction_Rapport;
using VIBlend.Utilities;
using VIBlend.WinForms.Controls;
using ExcelFinance;

namespace Torlavo.Virtualisation
{
    public class C_Synchro_Types
    {
        /// <summary>
        /// NoInlining makes the JIT keep this accessor as its own call frame, so a caller never
        /// embeds its body.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string A_Traiter()
        {
            return null;
        }

        /// <summary>
        /// Two states sit apart here: one whose name says transferred and one whose name says
        /// regarded as transferred. Keep them separate when matching on the returned text.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string ConsidéréTransférés()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Transférés()
        {
            return null;
        }


        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Receptionnes()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string En_Cours_Envoie()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string En_Cours_de_Reception()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string A_Verifier()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string A_Mettre_a_jour()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Echec()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Conflit()
        {
            return null;
        }

        /// <summary>
        /// The Quarentaine_ accessors form a separate group of state names, next to the transfer
        /// states above.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Quarentaine_poids()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Quarentaine_Banni()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Quarentaine_Caracteres()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Quarentaine_Doublon()
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Quarentaine_DonwlodErreur()
        {
            return null;
        }

        /// <summary>
        /// The form arrives by ref, so the method may assign a different form object to the
        /// caller's variable, not only change the one passed in. It is internal and is the sole
        /// member that needs an instance of the class.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        internal void Traduction_FrameAjoutRDV(ref Frame_Ajout_RDV _Frm)
        {
        }

        /// <summary>
        /// Takes its input as a string and returns a string, so callers pass the value already in
        /// text form.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Conversion_Int_to_String(string Valeur_a_convertir)
        {
            return null;
        }
    }
}
