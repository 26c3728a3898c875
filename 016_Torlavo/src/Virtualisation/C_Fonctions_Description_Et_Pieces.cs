/*
 * Static helpers for room descriptions and visited-room lists in the termite, asbestos and CREP
 * forms. Every method that returns a value gives a fixed result (null, true or 0) whatever its
 * arguments are. Every void method returns without touching the lists, strings or objects passed
 * to it. Because of this, callers may invoke them in any order and any number of times with the
 * same outcome.
 */
using System.Collections.Generic;
using System.Windows.Forms;
using TorlavoAdomeBd;
using static Torlavo.Virtualisation.Mdl_CREP_Catalogues;


namespace Torlavo.Virtualisation
{
    /// <summary>
    /// The constructor sets nothing, and every member is static, so an instance adds nothing beyond
    /// access through the type name.
    /// </summary>
    public class C_Fonctions_Description_Et_Pieces
    {

        /// <summary>
        /// NoInlining, which is repeated on each method, tells the JIT to keep the method as its
        /// own call instead of folding its body into callers.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public C_Fonctions_Description_Et_Pieces()
        {
        }


        /// <summary>
        /// All three termite result texts come back as null, so a caller that concatenates, trims
        /// or measures the result must test for null first.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string Termites_Resultats_Termites_absence()
        {
            return null;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string Termites_Resultats_Parasitaire_absence() {

            return null;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string Termites_Resultats_Champignon_absence()
        {
            return null;
        }

        /// <summary>
        /// The positive and plain variants take different list types, but neither adds to its list,
        /// so the list count is the same after the call as before.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Termites_Ajouter_Lignes_Formulaire_Description_Piece_Positif(List<C_General_Desciption_Pieces_CREP> _liste_temp_element_Liste_General_Desciption_CREP_avec_parasites, string piece_a_incorporer ) {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Termites_Ajouter_Lignes_Formulaire_Description_Piece(List<C_General_Desciption_Pieces> _General_Liste_Desciption_Pieces, string piece_a_incorporer)
        {
        }




        /// <summary>
        /// The index is 0 for any row asked for, so a caller using it as a list index always lands
        /// on the first row and needs a non-empty list.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static int Recuperer_index_ligne_principale_reperage(int Ligne_pour_laquelle_on_veux_faire_la_recherche)
        {
            return 0;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Amiante_Ajouter_Lignes_Formulaire_Description_Piece(List<C_General_Desciption_Pieces> _General_Liste_Desciption_Pieces, string piece_a_incorporer, bool _Interface_Exhaustive)
        {
        }






        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void CREP_Ajouter_Lignes_Formulaire_Description_Piece(List<C_General_Desciption_Pieces> _General_Liste_Desciption_Pieces, string piece_a_incorporer, bool Desactiver_fonction)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void CREP_Ajouter_Lignes_Formulaire_Description_Piece_tr( C_Z_CREP _C_Z_CREP, bool Desactiver_fonction)
        {
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool CREP_Compter_le_sol()
        {
            return true;
        }




        /// <summary>
        /// Any input passes, including null or an empty string, so
        /// Verifier_si_mesure_positive("-3") also gives true.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool Verifier_si_mesure_positive(string _String)
        {
            return true;
        }




        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void CREP_Ajouter_Lignes_Formulaire_Description_Piece_tr_Ajouter_LigneCREP(C_Z_CREP _Z_Crep, E_CREP_UD_pas_mesuree CREP_UD_pas_mesuree)
        {
        }




        /// <summary>
        /// The result is null for any input and either value of _exportTermites, so a caller that
        /// iterates or counts the result must guard against null.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static List<C_General_Desciption_Pieces> Description_Ajouter_Lignes_Formulaire_Description_M_CREP(List<C_Z_CREP> _Desciption_CREP, string piece_a_incorporer, bool _exportTermites )
        {
            return null;
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Ajouter_pieces_non_presentes_de_la_liste_CREP(List<C_Z_CREP> _liste_temp_element_General_Liste_Desciption_CREP)
        {
        }






        /// <summary>
        /// This overload is chosen when the argument's static type is a list of
        /// C_General_Desciption_Pieces_CREP, and the other when it is a list of C_Z_CREP. Both
        /// leave their list unchanged.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Ajouter_pieces_non_presentes_de_la_liste_CREP(List<C_General_Desciption_Pieces_CREP> _liste_temp_element_General_Liste_Desciption_CREP)
        {
        }


        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool Tester_Existance_pieces_Liste_Pieces_Visitees(string _piece_a_ajouter)
        {
            return true;
        }





        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static void Ajouter_pieces_Liste_Pieces_Visitees(string _piece_a_ajouter)
        {
        }




        /// <summary>
        /// Composant is passed by ref but never reassigned, so the caller's variable still refers
        /// to the same object afterwards, and the result is true in every case.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static bool Ajouter_Composant(ref C_General_Pieces_Toutes Composant)
        {
            return true;
        }



        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string Verifier_Corriger_orthographe_piece_presente(string pieces_a_tester)
        {

            return null;
        }








        /// <summary>
        /// Because UD_Mesuree is 0, default(E_CREP_UD_pas_mesuree) or an unset field reads as
        /// UD_Mesuree, while casting 2 gives UD_pas_mesuree_NEUF.
        /// </summary>
        public enum E_CREP_UD_pas_mesuree
        {
            UD_Mesuree = 0,
            UD_pas_mesuree = 1,
            UD_pas_mesuree_NEUF = 2,
        }



    }
}
