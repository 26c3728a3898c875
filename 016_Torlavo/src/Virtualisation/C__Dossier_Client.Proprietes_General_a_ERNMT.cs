/*
 * Holds the data of one client file as a plain container: a parameterless constructor and a long
 * run of public auto-properties, each either a single object or a List of records, grouped by name
 * prefix (general data, conclusions, photos and plans, descriptions, the Amiante families, Dechet
 * and ERNMT). No member reads or changes another, so there is no call order to respect, and
 * callers fill and read the properties directly. Every accessor carries NoInlining, which keeps
 * each get and set a real method call instead of letting the JIT fold it into the caller, and
 * DebuggerNonUserCode, which makes a debugger using Just My Code step over it. Nothing is
 * initialized or validated, so each reference-typed property starts as null.
 */
using Torlavo.Virtualisation;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Runtime.CompilerServices;

#nullable disable

namespace Torlavo.Virtualisation
{
  public partial class C__Dossier_Client
  {
    /// <summary>
    /// The constructor sets nothing. After new C__Dossier_Client(), every List property and every
    /// single-object property is null, Date_Ouverture_Partie_terrain is DateTime.MinValue and
    /// Duree_Ouverture_Partie_terrain_initiale is TimeSpan.Zero. Code that calls Add on, for
    /// example, Photos_Liste must assign a list first, or the call throws NullReferenceException.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    public C__Dossier_Client()
    {
    }

    /// <summary>
    /// DateTime is a value type, so this is never null. An unset value reads as DateTime.MinValue
    /// with Kind Unspecified. The setter accepts any value without checking it against the duration
    /// below or the current clock.
    /// </summary>
    public DateTime Date_Ouverture_Partie_terrain { [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get; [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set; }

    /// <summary>
    /// Stored independently of the date above, and nothing here adds the two together or keeps them
    /// consistent. It defaults to TimeSpan.Zero and, like any TimeSpan, may be negative:
    /// TimeSpan.FromMinutes(-30) is stored as given.
    /// </summary>
    public TimeSpan Duree_Ouverture_Partie_terrain_initiale { [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get; [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set; }

    /// <summary>
    /// A single object reference rather than a list. The getter returns the stored instance itself,
    /// so a change made through the returned object is seen by every later reader of this property.
    /// </summary>
    public C_Z_Version_logiciel Version_Logiciel
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    /// <summary>
    /// A single C_General_Bien object. The list of C_General_Bien_conclusions is kept separately in
    /// Conclusions_Automatiques_Manuelles, and nothing in this class links the two.
    /// </summary>
    public C_General_Bien Generalbien
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    /// <summary>
    /// Conclusions are held in three independent members of three different types: this single
    /// details object, the single object in Conclusions_Rapports and the list in
    /// Conclusions_ModuleFilRouge. Setting one does not fill or clear the others.
    /// </summary>
    public C_Z_Conclusions_Details Conclusions_Principales
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public C_Z_Conclusions Conclusions_Rapports
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    /// <summary>
    /// Setting a List property stores the reference it is given, not a copy. If a caller keeps the
    /// list and adds to it later, those items appear here too, and assigning null removes the whole
    /// collection in one step.
    /// </summary>
    public List<C_Z_Conclusions_ModuleFilRouge> Conclusions_ModuleFilRouge
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    /// <summary>
    /// The intervenant list and the rdv list below are separate collections of different types. No
    /// index or key in this class ties an entry in one to an entry in the other.
    /// </summary>
    public List<C_Z_acteurs_liste_intervenants> General_Liste_Acteurs_liste_intervenants
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_Acteurs_liste_rdv> General_Liste_Acteurs_liste_rdv
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    /// <summary>
    /// The accessors add no locking, and List&lt;T&gt; is not synchronized. Two threads that add to
    /// this or any other list property at the same time must coordinate outside this class.
    /// </summary>
    public List<C_General_Pieces_Toutes> General_Liste_Pieces
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    /// <summary>
    /// A list, so several C_General_Revision entries can coexist. Any ordering is whatever order
    /// the caller inserts them in, because nothing here sorts.
    /// </summary>
    public List<C_General_Revision> General_Revision
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    /// <summary>
    /// Declared as a List&lt;C_General_Bien_conclusions&gt;, separate from the single Generalbien
    /// object above. Entries may repeat, because List&lt;T&gt; does not reject duplicates.
    /// </summary>
    public List<C_General_Bien_conclusions> Conclusions_Automatiques_Manuelles
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    /// <summary>
    /// An independent list with no link to the intervenant list above. The same person could be
    /// present in both without anything here noticing.
    /// </summary>
    public List<C_Informations_operateurs> General_Liste_Operateurs
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    /// <summary>
    /// The photo list and Photos_Proprietes_numerotation further down are separate members. Adding
    /// or removing photos here does not update that object, so callers must keep the two in step
    /// themselves.
    /// </summary>
    public List<C_General_Photo> Photos_Liste
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    /// <summary>
    /// Plan_Liste and Plan_Liste_Images_Incorporees hold different element types in separate lists.
    /// Clearing one leaves the other untouched.
    /// </summary>
    public List<C_General_Plan> Plan_Liste
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_General_Plan_Images> Plan_Liste_Images_Incorporees
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    /// <summary>
    /// A single object next to the photo list. It is null until assigned, so reading its members
    /// straight after construction throws NullReferenceException.
    /// </summary>
    public C_General_Photo_General Photos_Proprietes_numerotation
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    /// <summary>
    /// The plan counterpart of the photo object above. It is independent of Plan_Liste and
    /// Plan_Liste_Images_Incorporees in the same way.
    /// </summary>
    public C_General_Plan_General Plan_Proprietes_numerotation
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    /// <summary>
    /// The Desciption group mixes three lists (bâtiments, pièces, CREP) with three single objects
    /// (General, Perval, OPH). The names are spelled Desciption, so searches for the group must use
    /// that spelling.
    /// </summary>
    public List<C_General_Desciption> General_Liste_Desciption_Batiements
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    /// <summary>
    /// A separate list from General_Liste_Pieces above, with a different element type. Nothing
    /// copies or matches entries between the two.
    /// </summary>
    public List<C_General_Desciption_Pieces> General_Liste_Desciption_Pieces
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_General_Desciption_Pieces_CREP> General_Liste_Desciption_CREP
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    /// <summary>
    /// The single objects General, Perval and OPH each start as null. Any of them can be set
    /// without the others.
    /// </summary>
    public C_General_Desciption_General General_Desciption_General
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public C_General_Desciption_Perval General_Desciption_Perval
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public C_General_Desciption_OPH General_Desciption_OPH
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    /// <summary>
    /// The Amiante group opens with one general object followed by lists for diagnostic elements,
    /// prélèvements, documents remis, écarts à la norme, éléments non vus, analyses, travaux and
    /// annexes. Each is independently null until assigned.
    /// </summary>
    public C_Z_Amiante_General Amiante_Classe_General
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_Amiante_Element_Diagnostic> Amiante_Collection_Classe_Element_Diagnostic
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_Amiante_prelevement> Amiante_Collection_Classe_Prelevements
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_Amiante_doc_remis> Amiante_Collection_Classe_DocRemis
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_Amiante_Ecart_Norme> Amiante_Collection_Ecart_Norme
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    /// <summary>
    /// Kept apart from the diagnostic-element list above. An element can be recorded in both, and
    /// nothing here enforces that the two lists stay disjoint.
    /// </summary>
    public List<C_Z_Amiante_non_vu> Amiante_Collection_Classe_ElementNonVus
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_General_Amiante_Analyses> Amiante_Collection_Classe_General_Analyses
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_Amiante_Travaux> Amiante_Collection_Travaux
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    /// <summary>
    /// The first of five properties typed List&lt;C_Z_Documents_Annexes&gt;; the others are
    /// AmianteAPTX_Documents_Annexe, AmianteEmpouss_Annexes, AmianteHAP_Annexes and
    /// Amiante_Strategie_Annexes. Assigning one list instance to two of them makes both share it,
    /// so an Add through either shows in both.
    /// </summary>
    public List<C_Z_Documents_Annexes> Amiante_Documents_Annexe
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    /// <summary>
    /// The AmianteAPTX group follows the same shape: one general object plus lists for documents
    /// remis, secteurs, surface analyses, écarts à la norme and annexes.
    /// </summary>
    public C_Z_AmianteApTvx_General AmianteAPTX_General
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_AmianteApTvx_doc_remis> AmianteAPTX_doc_remis
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_AmianteApTvx_Liste_Secteur> AmianteAPTX_Liste_Secteur
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    /// <summary>
    /// Each analysis is a separate list entry. Nothing here groups them by the sector list above,
    /// so any correspondence between the two lists is kept by the caller.
    /// </summary>
    public List<C_Z_AmianteApTvx_AnalyseSurface> AmianteAPTX_AnalyseSurface
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_AmianteApTvx_Ecart_Norme> AmianteAPTX_Ecart_Norme
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_Documents_Annexes> AmianteAPTX_Documents_Annexe
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    /// <summary>
    /// The AmianteEmpouss group has one general object and two families of lists, the Statique ones
    /// (bâtiment, zone, pièces, prélèvement, séquence) and the Indiv ones (ZEH, événement,
    /// séquences, prélèvement), followed by shared annexes, documents remis, écarts, matériel and
    /// MEST lists.
    /// </summary>
    public C_Z_Amiante_Empouss_General AmianteEmpouss_General
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_Amiante_EmpoussStatique_Batiment> AmianteEmpoussStatique_Batiment
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_Amiante_EmpoussStatique_Zone> AmianteEmpoussStatique_Zone
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_Amiante_EmpoussStatique_ListePieces> AmianteEmpoussStatique_ListePiece
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    /// <summary>
    /// The prélèvement and séquence lists are stored flat and side by side. Nothing here nests a
    /// séquence under its prélèvement, so the link, if any, must be carried inside the element
    /// types.
    /// </summary>
    public List<C_Z_Amiante_EmpoussStatique_Prelevement> AmianteEmpoussStatique_Prlvt
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_Amiante_EmpoussStatique_Prelevement_Sequence> AmianteEmpoussStatique_PrlvtSequence
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    /// <summary>
    /// The first of the Indiv lists. Like the Statique lists above, each one is replaced as a whole
    /// by its setter rather than merged.
    /// </summary>
    public List<C_Z_Amiante_EmpoussIndiv_ZEH> AmianteEmpoussIndiv_ZEH
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_Amiante_EmpoussIndiv_Envenement> AmianteEmpoussIndiv_Evenement
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_Amiante_EmpoussIndiv_Sequences> AmianteEmpoussIndiv_Sequence
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_Amiante_EmpoussIndiv_PrvltIndiv> AmianteEmpoussIndiv_Prelevement
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    /// <summary>
    /// This shares its element type with the other annexe lists named at Amiante_Documents_Annexe,
    /// but it is a separate property with its own null default.
    /// </summary>
    public List<C_Z_Documents_Annexes> AmianteEmpouss_Annexes
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_Amiante_Empouss_doc_remis> AmianteEmpouss_DocRemis
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_Amiante_Empouss_Ecart_Norme> AmianteEmpouss_EcartNorme
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_Amiante_Empouss_Materiel> AmianteEmpouss_Materiel
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_Amiante_Empouss_MEST> AmianteEmpouss_MEST
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    /// <summary>
    /// The AmianteHAP group holds one general object and lists for carottes, couches, annexes,
    /// documents remis, écarts à la norme and PV d'analyses.
    /// </summary>
    public C_Z_Amiante_HAP_General AmianteHAP_General
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_Amiante_HAP_Carotte> AmianteHAP_Carottes
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    /// <summary>
    /// Couches are stored in their own list, apart from AmianteHAP_Carottes. Nothing in this class
    /// nests them or checks that each belongs to an existing carotte.
    /// </summary>
    public List<C_Z_Amiante_HAP_Couches> AmianteHAP_Couches
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_Documents_Annexes> AmianteHAP_Annexes
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_Amiante_HAP_doc_remis> AmianteHAP_DocRemis
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_Amiante_HAP_Ecart_Norme> AmianteHAP_EcartNorme
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_Amiante_HAP_PVAnalyses> AmianteHAP_PVAnalyses
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    /// <summary>
    /// The Strategie group has just a component list and an annexe list, with no general object,
    /// unlike the groups above.
    /// </summary>
    public List<C_Z_Amiante_Strategie_Composants> Amiante_Strategie_Composant
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_Documents_Annexes> Amiante_Strategie_Annexes
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    /// <summary>
    /// The Dechet group holds one general object plus lists for zones, bâtiments, déchets,
    /// résultats, filières, imports and documents. None of them is created for the caller.
    /// </summary>
    public C_Z_Dechet_General Dechet_General
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_Dechet_Zone_Toutes> Dechet_Zone_Toutes
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_Dechet_Batiments> Dechet_Batiments
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_Dechet> Dechet_ListeDechet
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_Dechet_Resultats> Dechet_Resultats
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_Dechet_FilliereRet> Dechet_FiliereRet
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    /// <summary>
    /// An ordinary list like the others. Filling it does not add anything to Dechet_ListeDechet or
    /// the other Dechet lists.
    /// </summary>
    public List<C_Z_Dechet_Import> Dechet_Import
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_Dechet_Liste_Documents> Dechet_Liste_Documents
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    /// <summary>
    /// The properties in this group are prefixed ERNMT while their types are prefixed C_Z_ERNT. A
    /// text search for one prefix will not find the other.
    /// </summary>
    public C_Z_ERNT_General ERNMT_General
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_ERNT_CARTES> ERNMT_Cartes
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    /// <summary>
    /// A list separate from ERNMT_Cartes above, with a different element type. The two are assigned
    /// and read independently.
    /// </summary>
    public List<C_Z_ERNT_CARTES_PEB> ERNMT_Cartes_PEB
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    public List<C_Z_ERNT_SINISTRE> ERNMT_Sinistres
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }

    /// <summary>
    /// The last member. Like every list in this class, it is null until assigned and accepts
    /// duplicates and null entries, because List&lt;T&gt; checks neither.
    /// </summary>
    public List<C_Z_ERNT_Risques> ERNMT_Risques
    {
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] get;
      [MethodImpl(MethodImplOptions.NoInlining), DebuggerNonUserCode] set;
    }
  }
}
