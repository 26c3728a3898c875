/*
 * Keeps static state shared by every caller of the room-listing and room-adding code. This state
 * covers button lists and edit flags for buildings, building numbers, rooms and room numbers, plus
 * the text chosen for each and two adjective slots. A room record is looked up by its key in a
 * list that the caller passes in. Numbers per room name are kept in Collection_Piece_Et_Numero.
 * Assigning a number updates the matching entry or appends a new one, so a later read of that name
 * returns it.
 */
using Torlavo.Frame.VueOperation;
using Torlavo.TorlavoClasse;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using VIBlend.WinForms.Controls;


// Début de la zone "Mes Usings"
using System.Windows.Interop;


// Fin de la zone "Mes Usings"
namespace Torlavo.Virtualisation
{
    [StandardModule]
    public sealed class Mdl_Frame_ListePieces
    {
        internal static Frame_ListePieces_Ajout FormulaireAjout;

        internal static bool _formLoaded;

        internal static List<vButton> ListeBoutons_Batiment = new List<vButton>();

        internal static List<vButton> ListeBoutons_NumeroBatiment = new List<vButton>();

        internal static List<vButton> ListeBoutons_Piece = new List<vButton>();

        internal static List<vButton> ListeBoutons_NumeroPiece = new List<vButton>();
        internal static List<vButton> ListeBoutons_Adjectifs1 = new List<vButton>();
        internal static List<vButton> ListeBoutons_Adjectifs2 = new List<vButton>();

        internal static bool Is_EditionBatiment = false;

        internal static bool Is_EditionNumeroBatiment = false;

        internal static bool Is_EditionPiece = false;

        internal static bool Is_EditionNumeroPiece = false;

        internal static string Batiment = "";

        internal static string NumeroBatiment = "";

        internal static string Piece = "";
        internal static string NumeroPiece = "";

        internal static string Adjectifs1 = "";
        internal static string Adjectifs2 = "";

        /// <summary>
        /// Holds at most one entry per room name when filled through
        /// Attribuer_NumeroFromPiece_Collection_Piece_Et_Numero, because that method rewrites a
        /// match instead of adding a second one.
        /// </summary>
        internal static List<Piece_Et_Numero> Collection_Piece_Et_Numero = new List<Piece_Et_Numero>();

        internal static object frame_parent_Appelant_ListePieces = null;

        private static string _Actualiser_DTGV_ListePiecesVisitees_filtrage = "";

        private static string _Derniere_recherche = "";

        public static void Ajouter_une_piece_Formulaire(object Formulaire_Contenant_DTGV_ListePieces_a_actualiser_avec_la_fontion__Actualiser_liste_pieces_depuis_Frame_AjouterListePieces)
        {
        }

        public static void Ajouter_Modifier_une_piece_Formulaire(C_General_Pieces_Toutes __C_General_Pieces_Toutes, Form _Formulaire, int index)
        {
        }

        internal static bool Ajouter_Composant()
        {
            return true;
        }

        internal static void Actualiser_DTGV_ListePieces()
        {
        }


        public static void Actualiser_DTGV_ListePiecesVisitees(ref DataGridView DTGV, bool uniquement_vistees, List<string> liste_pieces_traitees_dans_diag, List<string> liste_pieces_a_exclure, bool Ajouter_une_ligne_vide_a_debut, bool Ajouter_toutes_les_pieces_traitees_dans_diag = false)
        {
        }

        public static void Actualiser_DTGV_ListePiecesVisitees_CreatHandlerMouseDown(ref DataGridView _DTGV)
        {
        }

        private static void Actualiser_DTGV_ListePiecesVisitees_HandlerMouseDown(object sender, MouseEventArgs e)
        {
        }

        private static void Gestion_Filtrage_Par_mot_clef(DataGridView _DTGV)
        {
        }

        /// <summary>
        /// The room of the list whose key is given; null when none has it.
        /// </summary>
        internal static C_General_Pieces_Toutes Recuperer_PiceceFromClef(List<C_General_Pieces_Toutes> TableauBrut, string ClefComposant)
        {
            // A null list gives null instead of throwing. When several rooms share a key, the
            // first in list order wins. Keys compare with ordinal, case-sensitive string equality.
            return TableauBrut?.Find(p => p.ClefComposant == ClefComposant);
        }
        /// <summary>
        /// The number last given to a room name; 0 for a room never given one.
        /// </summary>
        internal static int Recuperer_NumeroFromPiece_Collection_Piece_Et_Numero(string _piece)
        {
            Piece_Et_Numero piece = Collection_Piece_Et_Numero.Find(p => p.Struct_Piece == _piece);
            // Find yields null when no name matches exactly, and case matters. Null is mapped to
            // 0, so a missing room and a room numbered 0 read the same.
            return piece == null ? 0 : piece.Struct_NumeroPiece;
        }

        /// <summary>
        /// Gives a room name its number (0 when the text is not a number), so that a later lookup
        /// of the same room yields it.
        /// </summary>
        internal static void Attribuer_NumeroFromPiece_Collection_Piece_Et_Numero(string _piece, string _numero)
        {
            int numero;
            // TryParse leaves numero at 0 when parsing fails. For example, "12" stores 12, while
            // "B2", an empty string, null or a value beyond int range all store 0.
            int.TryParse(_numero, out numero);
            Piece_Et_Numero piece = Collection_Piece_Et_Numero.Find(p => p.Struct_Piece == _piece);
            // Piece_Et_Numero is a class, so the entry Find returns is the one inside the list.
            // Setting its number therefore changes the stored value in place rather than a copy.
            if (piece == null)
                Collection_Piece_Et_Numero.Add(new Piece_Et_Numero { Struct_Piece = _piece, Struct_NumeroPiece = numero });
            else
                piece.Struct_NumeroPiece = numero;
        }
    }

    internal class Piece_Et_Numero
    {
        public string Struct_Piece;
        public int Struct_NumeroPiece;
    }
}
