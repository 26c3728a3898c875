/*
 * Groups of mutable static string fields, each group in its own internal class nested in
 * Mdl_Divers_impression. The classes have no instance members, so every value is shared by the
 * whole process and reached by type name, as in C_gaz99_Colonnes.Col_Photo. No field has an
 * initial value, so each reads as null until other code assigns it, and readers must run only
 * after that assignment. The fields are neither const nor readonly, so a later assignment replaces
 * the value for every reader at once, with no locking.
 */
using GemBox.Pdf;
using MySql.Data.MySqlClient;
using Serilog;
using System.Drawing.Printing;
using System.Windows.Forms;
using iTextSharp.text;
using iTextSharp.text.log;
using iTextSharp.text.pdf;
using Microsoft.VisualBasic;

namespace Torlavo.lib.Impression;

internal sealed partial class Mdl_Divers_impression
{
    /// <summary>
    /// The class declares only static fields, so an instance of it holds nothing that the type name
    /// does not already reach.
    /// </summary>
    internal class C_ETA98_Colonnes
    {
        /// <summary>
        /// Concatenating a field that is still null into a string adds no text and throws nothing,
        /// so a missed assignment shows up as missing output rather than as an exception.
        /// </summary>
        public static string Col_Localisation;

        public static string Col_PointAVerifier;

        /// <summary>
        /// Col_C1 to Col_C5 are five separate fields and not an array, so code that handles all
        /// five must name each one, and a sixth would need a new field plus changes at each such
        /// place.
        /// </summary>
        public static string Col_C1;

        public static string Col_C2;

        public static string Col_C3;

        public static string Col_C4;

        public static string Col_C5;

        public static string Col_Etat;

        /// <summary>
        /// Col_AC1 to Col_AC5 and Col_AEtat mirror Col_C1 to Col_C5 and Col_Etat with an A prefix,
        /// but nothing here links the two sets, so each field must be assigned on its own.
        /// </summary>
        public static string Col_AC1;

        public static string Col_AC2;

        public static string Col_AC3;

        public static string Col_AC4;

        public static string Col_AC5;

        public static string Col_AEtat;

        public static string Col_Commentaire;

        public static string Col_AncienCommentaire;

        public static string Col_Sale;

        public static string Col_Photo;

        public static string Col_Remarque;

        public static string Col_Conclusion;

        public static string Col_PrixTotal;

        public static string Col_PrixDetail;
    }

    /// <summary>
    /// This class holds one static field, kept apart from C_ETA98_Colonnes but shared in the same
    /// way.
    /// </summary>
    internal class C_ETA98_Code_EDL
    {
        public static string Filtre_chiffrage;
    }

    /// <summary>
    /// Some names here also appear in other classes, such as Col_Localisation, but each class owns
    /// its own storage, so assigning one leaves the other unchanged.
    /// </summary>
    internal class C_Ele99_Colonnes
    {
        public static string Col_Appareil;

        public static string Col_num_incremental;

        public static string Col_X_anomalie;

        /// <summary>
        /// The Manuel and Complet variants are separate fields, and Col_Point_de_control uses the
        /// same pairing below, so code must read the field for the variant it wants.
        /// </summary>
        public static string Col_Libelle_Anomalie_Manuel;

        public static string Col_Libelle_Anomalie_Complet;

        public static string Col_filtre_Localisation;

        public static string Col_Localisation;

        public static string Col_M_compensatoires;

        public static string Col_Neant;

        public static string Col_Non;

        public static string Col_NonVisible;

        public static string Col_Observation;

        public static string Col_Oui;

        public static string Col_Points_a_verifier;

        public static string Col_Point_de_control_Manuel;

        public static string Col_Point_de_control_Complet;

        public static string Col_Remarques;

        public static string Col_SO_point;

        public static string Col_Type;

        public static string Col_Photo;

        public static string Col_Article;

        public static string Col_Anomalie_numero;

        public static string Col_Anomalie_texte;
    }

    /// <summary>
    /// These five static fields sit in a class separate from the column fields and, like them, are
    /// null until assigned.
    /// </summary>
    internal class C_Ele99_Code_Elec
    {
        public static string Ele_Ano;

        public static string Ele_IC;

        public static string Ele_IP;

        public static string Ele_All;

        public static string Ele_NC;
    }

    /// <summary>
    /// Col_Appareil, Col_Photo and other names repeat those in C_Ele99_Colonnes, but they are
    /// separate static fields with separate values.
    /// </summary>
    internal class C_gaz99_Colonnes
    {
        public static string Col_Appareil;

        public static string Col_filtre_Localisation;

        public static string Col_Localisation;

        public static string Col_num_incremental;

        public static string Col_Neant;

        public static string Col_Non;

        public static string Col_Observation;

        public static string Col_Oui;

        public static string Col_Points_a_verifier;

        public static string Col_Anomalie_complet;

        public static string Col_Anomalie_numero;

        public static string Col_Anomalie_texte;

        public static string Col_Remarques;

        public static string Col_Resultat;

        public static string Col_Type;

        public static string Col_X_anomalie;

        public static string Col_Photo;

        /// <summary>
        /// The four fields ending in Points_a_verifier sit beside Col_Points_a_verifier, and none
        /// of them is derived from another here.
        /// </summary>
        public static string Col_Type_Points_a_verifier;

        public static string Col_Nom_Points_a_verifier;

        public static string Col_Texte_Points_a_verifier;

        public static string Col_Danger_Points_a_verifier;
    }

    internal class C_gaz99_Code_gaz
    {
        public static string Gaz_DGI;

        public static string Gaz_A1;

        public static string Gaz_A2;

        public static string Gaz_32c;

        public static string Gaz_Anomalie;

        public static string Gaz_PT_NV;
    }

    /// <summary>
    /// Seven fields share the Col_PTC_ prefix and three share Col_Defaut_, but a prefix is only
    /// part of a name and gives no grouping the compiler checks.
    /// </summary>
    internal class C_Lvg099_Colonnes
    {
        public static string Col_PTC_VF;

        public static string Col_PTC_Photo;

        public static string Col_PTC_OuiNon;

        public static string Col_PTC_Obs;

        public static string Col_PTC_NEO;

        public static string Col_PTC_D;

        public static string Col_PTC_B;

        public static string Col_Defaut_Categorie;

        public static string Col_Defaut_Designation;

        public static string Col_Defaut_Sous_Categorie;
    }

    /// <summary>
    /// Col_Photo in this class is distinct from the Col_Photo fields of the other classes.
    /// </summary>
    internal class C_DevSpe99_Colonnes
    {
        public static string Col_Photo;
    }

    /// <summary>
    /// All ten fields are typed string, so nothing here holds or checks a number, and any numeric
    /// handling belongs to the code that uses them.
    /// </summary>
    internal class C_Ifl99_Colonnes
    {
        public static string Col_num_ligne;

        public static string Col_anneau;

        public static string Col_PressionBatCib;

        public static string Col_PressionBatMesure;

        public static string Col_PressionInduite;

        public static string Col_PressionAuVentilateur;

        public static string Col_DebitAirVR;

        public static string Col_DebitAirMesure;

        public static string Col_DebitAirEnveloppe;

        public static string Col_Tolerance;
    }

    /// <summary>
    /// Col_travaux, Col_note_travaux and Col_photo use lowercase unlike the rest of the seventeen
    /// fields, and because C# names are case-sensitive, code must match that exact spelling.
    /// </summary>
    internal class C_LDC99_Colonnes
    {
        public static string Col_A;

        public static string Col_B;

        public static string Col_AB;

        public static string Col_AB_complet;

        public static string Col_Titre;

        public static string Col_Point;

        public static string Col_Categorie_defaut;

        public static string Col_Categorie_manuel;

        public static string Col_Reserve;

        public static string Col_Commentaire;

        public static string Col_Decent;

        public static string Col_NonDecent;

        public static string Col_SansObjet;

        public static string Col_Piece;

        public static string Col_travaux;

        public static string Col_note_travaux;

        public static string Col_photo;
    }

    internal partial class C_Rad99_Colonnes
    {
        /// <summary>
        /// The class is partial, so the compiler merges it with any other declaration of the same
        /// name, and these seventeen fields need not be its only members.
        /// </summary>
        public static string Col_Identifiant;

        public static string Col_Nom;

        public static string Col_Categorie;

        public static string Col_Departement;

        public static string Col_Adresse;

        public static string Col_CP;

        public static string Col_Commune;

        public static string Col_NbrNiveau;

        public static string Col_NivBas;

        public static string Col_Surface;

        public static string Col_NbrPiece;

        public static string Col_InterfaceSol;

        public static string Col_Materiau;

        public static string Col_Annee;

        /// <summary>
        /// Col_Plan1 and Col_Plan2 are two fields rather than a collection, so a third plan would
        /// need another field.
        /// </summary>
        public static string Col_Plan1;

        public static string Col_Plan2;

        public static string Col_Activite;
    }
}
