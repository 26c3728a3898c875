/*
 * Supplies the user-facing text of the drawing module through one static wrapper per message.
 * Nearly every wrapper forwards straight to GetTranslation and returns its string to the caller
 * that shows it in a menu, prompt or warning. Wrappers that need runtime values first pack them as
 * name/value pairs into a DictionnaireObj, so placeholders can be filled by name. The class keeps
 * no fields, so the wrappers share no state and can be called in any order. Two kinds differ from
 * this shape: the FramePlans_* methods take a form by reference and return nothing, and the
 * component-name wrapper builds its text locally.
 */
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Newtonsoft.Json.Linq;
using VIBlend.WinForms.Controls;

namespace Torlavo.Logiciel_Dessin;


       [StandardModule]
       internal sealed partial class Mdl_Traduction
       {
              /// <summary>
              /// Every member carries NoInlining, which stops the JIT from merging the method into
              /// its caller, so each wrapper runs as its own frame on the call stack. The
              /// parameterless GetTranslation calls pass nothing that tells one message from
              /// another. When adding a wrapper, keep both the attribute and this single-call
              /// shape.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static void Traduction_FramePlans_TailleImage(ref FramePlans_TailleImage _Frm)
              {
              }

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static void Traduction_FramePlans_PreTraitement(ref FramePlans_PreTraitement _Frm)
              {
              }

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static void Traduction_FramePlans_Lettrage(ref FramePlans_Lettrage _Frm)
              {
              }

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static void Traduction_FramePlans_Hachurage(ref FramePlans_Hachurage _Frm)
              {
              }

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static void Traduction_FramePlans_Remplissage(ref FramePlans_Remplissage _Frm)
              {
              }

              /// <summary>
              /// Wrappers from here on return whatever GetTranslation produces. No text lives in
              /// this class, so changing a message's wording means changing what GetTranslation
              /// returns, not editing these bodies.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_PLYGN_Alfa_Color_Value() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Alfa_Color_Range() => 
                     GetTranslation();

              /// <summary>
              /// C# identifiers allow accented letters, so callers must write Matériaux with the é
              /// exactly as declared. Writing Materiaux would not compile. The same holds for
              /// différente and déplacer below.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Matériaux() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_saisir_une_valeur_différente_0() => 
                     GetTranslation();

              /// <summary>
              /// The next wrappers differ only by ne_pouvez versus devez, which are opposite
              /// instructions. A caller that picks the wrong name shows the opposite guidance, and
              /// the compiler cannot catch it.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Vous_ne_pouvez_selectionner_la_meme_forme() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Vous_ne_pouvez_déplacer_cette_forme_car_verouillee() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Vous_devez_selectionner_la_meme_forme() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Entrez_la_valeur() => 
                     GetTranslation();

              /// <summary>
              /// The battant, construction-line and sens wrappers return menu labels only.
              /// Selecting the menu entry and acting on the drawing are handled by whoever calls
              /// them.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Inverserbattant() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Ajouter_Masquer_battant() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Ajouter_Trait_construction_Fenetre() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Ajouter_Trait_construction_Porte() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Inversersens() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Angle_Ouverture() => 
                     GetTranslation();

              /// <summary>
              /// Changer_couleur and Changer_couleur_fond are separate methods, each with its own
              /// GetTranslation call. A caller wanting the background variant must name the _fond
              /// one.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Changer_couleur() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Changer_couleur_fond() => 
                     GetTranslation();

              /// <summary>
              /// This has the same Changer_couleur_fond wording as the wrapper above but without
              /// the Menu_Plan prefix. It is a distinct method, so call sites choose one or the
              /// other, and this class does not tie their results together.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Changer_couleur_fond() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Text_Vertical_Horizontal() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Selectionner_coposant_pour_lier() => 
                     GetTranslation();

              /// <summary>
              /// This is a generic refusal text, separate from the more specific refusals such as
              /// the image-selected one further down. Callers choose which refusal to show.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Cette_operation_ne_peut_etre_faite() => 
                     GetTranslation();

              /// <summary>
              /// The Changer_porte_* wrappers each return one menu label. Later in the file,
              /// Double_porte, Porte_coulissante and the others are separate methods that do not
              /// route through these.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Changer_porte_double() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Changer_porte_coulissante() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Changer_porte_coulissantedouble() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Changer_porte_garage() => 
                     GetTranslation();

              /// <summary>
              /// The four garage-door wrappers are threshold, full, set full opening length and
              /// opening length range. Each is its own method, so a menu that offers several must
              /// call each one.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Draw_Garage_Door_Threshold() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Draw_Garage_Door_Full() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Set_Full_Garage_Door_Opening_Lenth() => 
                     GetTranslation();

              /// <summary>
              /// The range text is returned without any numbers. Unlike the zoom messages further
              /// down, no bounds are passed in, so whatever range it states is fixed text, not
              /// computed from the drawing.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Garage_Door_Opening_Length_Range() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Changer_porte_embrasure() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Changer_porte_droite() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Changer_porte_gauche() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Inverser_position_texte() => 
                     GetTranslation();

              /// <summary>
              /// Each of the five DMLN wrappers returns only a label. Which line mode applies or
              /// how split text is stored is decided by the caller, not here.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_DMLN_Set_As_Auto_Dimension_Line() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_DMLN_Set_As_Fixed_Dimension_Line() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_DMLN_Set_Dimension_Line_Manually() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_DMLN_Delete_Split_Text() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_DMLN_Split_Text() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Inverser_sens_fleche() => 
                     GetTranslation();

              /// <summary>
              /// The parameterless Definir_nb_marches returns text with no placeholder values. It
              /// is one of two overloads, and C# picks between them by argument count.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Definir_nb_marches() => 
                     GetTranslation();

              /// <summary>
              /// This overload packs the int into a one-entry array under the key nb_partie, boxed
              /// as object. For example, Traduction_Menu_Plan_Definir_nb_marches(3) passes
              /// nb_partie = 3, while calling with no argument binds to the overload above.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Definir_nb_marches(int nb_partie) => 
                     GetTranslation(new(new object[] { new KeyValuePair<string, object>("nb_partie", (object)nb_partie) }));

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_afficher_marches_pallier() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Epaisseur_trait() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Supprimer() => 
                     GetTranslation();

              /// <summary>
              /// This refusal is returned as fixed text. The check that an image is part of the
              /// selection must happen at the call site before showing it.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_une_image_a_ete_selectionnee_operation_impossible() => 
                     GetTranslation();

              /// <summary>
              /// The clockwise and anticlockwise 90-degree wrappers sit apart (clockwise here,
              /// anticlockwise three methods later), with wall conversion and duplication in
              /// between. Callers find them by name, not by position.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Pivoter_90_horaire() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Convertir_en_Murs() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Dupliquer_Coposants() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Pivoter_90_antihoraire() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Symetrie_horizontale() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Symetrie_vertical() => 
                     GetTranslation();

              /// <summary>
              /// The rotation-angle and rotation-centre labels here are menu entries. The prompt
              /// for typing the angle is the separate entrer_angle_rotation wrapper below.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_modif_angle_rotation() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Verrouiller_Deverouiller_Deplacement() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Aligner_sur_la_grille() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_modif_centre_de_rotation() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_modif_taille_image() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_transformer_en_secteur() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_transformer_en_arc() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_inverser_sens_arc() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_symetrie_arc() => 
                     GetTranslation();

              /// <summary>
              /// Radius, blue-length and red-length labels are three separate wrappers. The colour
              /// words are part of the method names and are not passed as arguments.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Changer_Valeur_Rayon() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Changer_Valeur_longueur_bleu() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Changer_Valeur_longueur_rouge() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_editer_texte() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_TitrePlan_Place_Auto() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_editer_Font_texte() => 
                     GetTranslation();

              /// <summary>
              /// Entrer_texte returns the prompt wording only. The text the user types is not
              /// passed back through this class.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Entrer_texte() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_choisir_couleur() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_entrer_angle_rotation() => 
                     GetTranslation();

              /// <summary>
              /// Hauteur, Largeur and Conserver_ratio are returned individually, so a dialog
              /// building a resize form calls all three.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Hauteur() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Largeur() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Conserver_ratio() => 
                     GetTranslation();

              /// <summary>
              /// The parameter is named minepaisseur, but the key sent is the string literal
              /// epaisseur. Renaming the parameter leaves the key unchanged, while editing the
              /// literal changes which placeholder name GetTranslation receives. The int is boxed
              /// into the single pair.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_entrer_epaisseur(int minepaisseur) => 
                     GetTranslation(new(new object[] { new KeyValuePair<string, object>("epaisseur", (object)minepaisseur) }));

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_recadrer_mem_si_fond_de_carte() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_recadrer_erreur_ajustement() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_recadrer_valeur_desuree() => 
                     GetTranslation();

              /// <summary>
              /// The key is passed as Nom with a capital N, exactly as written. A null _nom is not
              /// rejected here: it is stored as a null object value in the pair.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_avertissement_calque_verouiller(string _nom) => 
                     GetTranslation(new(new object[] { new KeyValuePair<string, object>("Nom", (object)_nom) }));

              /// <summary>
              /// Both CREP_Lettre wrappers, for door and window, return fixed text with no
              /// arguments, so any letter numbering is done by the caller.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_CREP_Lettre_Porte() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_CREP_Lettre_Fenetre() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Deplacement_pt_references() => 
                     GetTranslation();

              /// <summary>
              /// The two plan-creation errors are separate messages, one for bad input and one for
              /// a title already in use. The duplicate check itself happens where the caller
              /// compares titles.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Plan_creation_Erreur_saisi_information_plan() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Plan_creation_Erreur_titre_deja_existant() => 
                     GetTranslation();

              /// <summary>
              /// The six FTGV_Filtre wrappers return one label each for a filter choice. A list of
              /// filters is built by calling each of them.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Plan_FTGV_Filtre_Titre() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Plan_FTGV_Filtre_FondCarte() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Plan_FTGV_Filtre_Pieceinterieure() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Plan_FTGV_Filtre_Pieceexterieure() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Plan_FTGV_Filtre_Partieexterieure() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Plan_FTGV_Filtre_Piece() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Chargemenr_plan_fichier_absent() => 
                     GetTranslation();

              /// <summary>
              /// The eight Motif_Hachures wrappers name fill patterns, running from Plein to
              /// Croix_X. A pattern picker needs one call per entry.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Motif_Hachures_Plein() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Motif_Hachures_Transparent() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Motif_Hachures_Lignes_horiz() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Motif_Hachures_Lignes_vert() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Motif_Hachures_Diagonale_ascend() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Motif_Hachures_Diagonale_descend() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Motif_Hachures_Croix_droite() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Motif_Hachures_Croix_X() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Plan_import_DXF_Type_calques() => 
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Plan_import_DXF_Zoom_Erreur() => 
                     GetTranslation();

              /// <summary>
              /// Both bounds are formatted with "#.##" using the current culture before boxing, so
              /// at most two decimals are kept and the integer digit is optional. For example,
              /// 3.14159 becomes "3.14", 2.0 becomes "2", 0.5 becomes ".5" and 0 gives an empty
              /// string. The decimal separator follows the user's culture settings.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Plan_import_DXF_Zoom_a_entrer(double _mage_basse, double _mage_haute) => 
                     GetTranslation(new(new object[]
                     {
                            new KeyValuePair<string, object>("_mage_basse", (object) _mage_basse.ToString("#.##")),
                            new KeyValuePair<string, object>("_mage_haute", (object) _mage_haute.ToString("#.##"))
                     }));

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_Homotetie() => 
                     GetTranslation();

              /// <summary>
              /// This uses the same two keys and the same "#.##" formatting as the DXF zoom
              /// message, so both prompts show bounds in identical form. For example, (0.25, 4)
              /// gives ".25" and "4".
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Plan_Raliser_un_Zoom(double _mage_basse, double _mage_haute) => 
                     GetTranslation(new(new object[]
                     {
                            new KeyValuePair<string, object>("_mage_basse", (object) _mage_basse.ToString("#.##")),
                            new KeyValuePair<string, object>("_mage_haute", (object) _mage_haute.ToString("#.##"))
                     }));

              /// <summary>
              /// Some wrappers from here are declared public, but the containing class is internal,
              /// so they are still reachable only from within this assembly.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              public static string Traduction_Erreur_choisir_couleur() =>
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              public static string Traduction_Convert_Image_to_Plan_SaveAs_TitleBox() =>
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              public static string Traduction_Convert_Image_to_Plan_SaveAs_Location_Message() =>
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              public static string Traduction_Convert_Image_to_Plan_Save_Warning_Message() =>
                     GetTranslation();

              /// <summary>
              /// This is the only wrapper shown that does not call GetTranslation. It asks
              /// Mdl_Composants.Get_Type_Composant for the component's type, converts it with the
              /// Visual Basic Conversions.ToString, and prefixes "Unknown " with a trailing space.
              /// The result therefore never changes with the translation source.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Menu_Plan_ComposantsName(C__Sketch_Base_Shape _composant) =>
                     "Unknown " + Conversions.ToString(Mdl_Composants.Get_Type_Composant(_composant));

              /// <summary>
              /// The single-shape and all-selected-shapes confirmations are separate, so the caller
              /// decides which to show from how many shapes are selected.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Confirmation_Suppe_Forme() =>
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Confirmation_TousSuppe_FormeSelectionnes() =>
                     GetTranslation();

              /// <summary>
              /// This one uses a block body, but it builds the same single-pair DictionnaireObj
              /// that the expression-bodied wrappers build with a target-typed new.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Suppression_impossible(string Nom_composant)
              {
                     // The array length of 1 matches the single placeholder. Adding a second key
                     // requires enlarging this array before filling index 1.
                     KeyValuePair<string, object>[] array = new KeyValuePair<string, object>[1];
                     // The key Nom_composant mirrors the parameter name. A null Nom_composant is
                     // stored as a null value, not replaced.
                     array[0] = new KeyValuePair<string, object>("Nom_composant", (object)Nom_composant);
                     // The DictionnaireObj type is named explicitly here, where other wrappers
                     // leave it to be inferred from GetTranslation's parameter type.
                     return GetTranslation(new DictionnaireObj(array));
              }

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Souhaitez_vous_Appliquer_un_coefficient_de_zoom() =>
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              public static string Traduction_Mode_emploi_supp_image() =>
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              public static string Traduction_Ajuster_taille_image() =>
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              public static string Traduction_Entrez_rayon_metres() =>
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              public static string Traduction_Supp_image_plan() =>
                     GetTranslation();

              /// <summary>
              /// This returns the notice text only. Detecting whether Ghostscript is installed
              /// happens wherever this message is requested.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              public static string Traduction_Besoin_de_Ghostscript() =>
                     GetTranslation();

              /// <summary>
              /// Despite the Click suffix, this is not an event handler: it takes no sender or
              /// event arguments and only returns text for the history button.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Btn_Historique_Click() =>
                     GetTranslation();

              /// <summary>
              /// The analysis tool, reconstruction and fill-zone labels are independent calls, each
              /// with no arguments.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Outil_analyse_plan() =>
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Analyse_Reconstruction() =>
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Analyse_Zone_remplir() =>
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Taille_image_importee() =>
                     GetTranslation();

              /// <summary>
              /// This returns a fixed notice for operations not yet available. Callers show it
              /// instead of running the feature.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Cette_operation_pas_encore_disponible() =>
                     GetTranslation();

              /// <summary>
              /// The two Indique_* wrappers are separate messages, one naming the conservation
              /// state and one naming the material. Each is requested on its own.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Indique_resultat_sera_indique_etat_conservat() =>
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Indique_materiau_sera_indique_resultat_analyse() =>
                     GetTranslation();

              /// <summary>
              /// These door and embrasure labels are standalone names, separate from the
              /// Menu_Plan_Changer_porte_* menu entries. Changing the wording of one set does not
              /// change the other through this class.
              /// </summary>
              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Double_porte() =>
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Porte_coulissante() =>
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Porte_coulissante_double() =>
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Porte_de_garage() =>
                     GetTranslation();

              [MethodImpl(MethodImplOptions.NoInlining)]
              internal static string Traduction_Embrasures() =>
                     GetTranslation();
       }
