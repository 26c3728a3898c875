/*
 * Defines a record type made of string properties, one string-returning method and one public
 * object field. Every property getter and the type_isolation method return null. Every setter
 * discards the value it is given. As a result, reads never reflect earlier writes: a caller that
 * assigns Cmb_Composant and then reads it back gets null, so any consumer of these values must
 * treat null as the normal result. The private string fields are not read or written by any
 * accessor here, and no member depends on another, so properties can be assigned in any order.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace Torlavo.Virtualisation;

/// <summary>
/// Instances are built with the parameterless constructor and hold no derived values. No setter
/// inspects, validates or stores its argument, so assigning malformed text, an empty string or null
/// behaves the same as assigning a well-formed value.
/// </summary>
public class C_DPE2020_Mur_details
{
	/// <summary>
	/// Public object-typed field and the only member whose value survives an assignment: writing a
	/// reference here and reading it back returns that same reference. Nothing in this class reads
	/// or casts it, so its runtime type is whatever the assigning code puts there.
	/// </summary>
	public object Class_C_Calcul;

	/// <summary>
	/// Private backing fields, paired by name with the properties below. No member of this class
	/// assigns them, so each one stays null for the life of an instance, whatever is written
	/// through the matching property.
	/// </summary>
	private string _SurfaceFinaleComposant;

	private string _Lineaire;

	private string _type_isolation;

	private string _Isolation_degradee;

	private string _verif_icone;

	private string _TxtSurface;

	private string _Text_donnant_sur_Sext;

	private string _Check_donnant_sur_isole;

	private string _Combo_donnant_sur_justif;

	private string _ComboBox_donnant_sur;

	private string _ComboBox_donnant_sur_refend;

	private string _Cmb_Composant;

	private string _Cmb_Epaisseur;

	private string _Cmb_Composant_Txt;

	private string _Cmb_Epaisseur_Txt;

	private string _Chk_isolation_aucune;

	private string _Chk_isolation_Inc;

	private string _Chk_isolation_ITE;

	private string _Chk_isolation_ITI;

	private string _Chk_isolation_ITR;

	private string _Chk_isolation_Rupteurs;

	private string _Chk_isolation_donne_par_R;

	private string _Chk_isolation_donne_par_annee;

	private string _Cmb_R_isolant;

	private string _Cmb_Epaisseur_isolant;

	private string _Cmb_annee_isolation;

	private string _Cmb_annee_isolation_type;

	private string _Chk_TxtUManuel;

	private string _TxtUManuel;

	private string _U_calcule;

	private string _Calcul_Composant_xml;

	private string _b_calcule;

	private string _Cmb_libelle_composant;

	private string _Check_libelle_composant;

	private string _Reco_possible;

	private string _Text_donnant_sur_Sch;

	private string _Check_donnant_sur_Sch_isole;

	private string _composant_specifique_u;

	private string _composant_specifique_sav;

	private string _Check_Txt_Descriptif_Manuel;

	private string _Txt_Descriptif_ADEME;

	private string _ComboBox_donnant_sur_nom_donnee;

	private string _Cmb_Isolation_mauvais;

	private string _Detail_Calcul_surface;

	private string _Detail_Calcul_surface_donnant_sur_Sch;

	private string _Detail_Calcul_surface_donnant_sur_Sext;

	private string _Orientation;

	private string _Surface_partie_Nord;

	private string _Surface_partie_Sud;

	private string _Surface_partie_Est;

	private string _Surface_partie_Ouest;

	private string _Cmb_Materiaux_lourd;

	private string _lourd_materiaux;

	private string _Cmb_inertie_lourd;

	private string _lourd_inertie;

	private string _IsAncien;

	private string _Cmb_Composant_Manuel;

	private string _Cmb_annee_renovation_type;

	private string _Cmb_annee_renovation;

	private string _Check_donnant_sur_ETS_isole;

	private string _Check_donnant_sur_Etat_isolation_inconnue;

	private string _Chk_veranda_N;

	private string _Chk_veranda_S;

	private string _Chk_veranda_EO;

	private string _Txt_veranda_data;

	private string _ChkEnduitEpais;

	private string _Chk_Doublage_sup15mm;

	private string _Chk_Doublage_inf15mm;

	private string _data_fiche_technique;

	/// <summary>
	/// Reading SurfaceFinaleComposant yields null whatever was assigned before. Code that converts
	/// it to a number must handle null itself rather than rely on a stored surface value.
	/// </summary>
	public string SurfaceFinaleComposant
	{
		// NoInlining tells the JIT not to inline this accessor into callers. It sits on every
		// accessor and constructor in the class, so each read or write stays a real call and
		// appears as its own frame in a stack trace.
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Lineaire
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	/// <summary>
	/// Performs no initialisation, so Class_C_Calcul and every private field start as null.
	/// </summary>
	[MethodImpl(MethodImplOptions.NoInlining)]
	public C_DPE2020_Mur_details()
	{
	}

	/// <summary>
	/// Setting Orientation has no effect on Surface_partie_Nord, Sud, Est or Ouest. Each of those
	/// four getters returns null on its own, independent of the others and of Orientation.
	/// </summary>
	public string Orientation
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Surface_partie_Nord
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Surface_partie_Sud
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Surface_partie_Est
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Surface_partie_Ouest
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	/// <summary>
	/// type_isolation is a method rather than a property, so callers must invoke it with
	/// parentheses and cannot assign it. It takes no argument, does not consult _type_isolation,
	/// and returns null.
	/// </summary>
	[MethodImpl(MethodImplOptions.NoInlining)]
	public string type_isolation()
	{
		return null;
	}

	/// <summary>
	/// Settable counterpart next to the type_isolation method. Assigning it changes neither what
	/// type_isolation() returns nor what this getter returns, which is null in both cases.
	/// </summary>
	public string type_isolation_justif
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Isolation_degradee
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Cmb_Materiaux_lourd
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string lourd_materiaux
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Cmb_inertie_lourd
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string lourd_inertie
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	/// <summary>
	/// Typed as string rather than bool, so any flag test must compare text. Since the getter
	/// returns null, such a comparison sees null rather than an empty string or a particular word.
	/// </summary>
	public string IsAncien
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string verif_icone
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	/// <summary>
	/// The setter does not parse or round the text, and the getter returns null. A caller computing
	/// an area from TxtSurface therefore gets no number back from this object, even right after
	/// assigning one.
	/// </summary>
	public string TxtSurface
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Text_donnant_sur_Sext
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Check_donnant_sur_isole
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Combo_donnant_sur_justif
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	/// <summary>
	/// Assigning this property does not update ComboBox_donnant_sur_refend,
	/// ComboBox_donnant_sur_nom_donnee or any of the Check_donnant_sur properties. Each of those is
	/// read independently and returns null.
	/// </summary>
	public string ComboBox_donnant_sur
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string ComboBox_donnant_sur_refend
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Cmb_Composant
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Cmb_Epaisseur
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Cmb_Composant_Txt
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Cmb_Composant_Manuel
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Cmb_Epaisseur_Txt
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	/// <summary>
	/// The Chk_ properties hold their state as strings, not booleans. Each getter returns null, so
	/// a test comparing any of them against a specific text fails for every one of them, whatever
	/// was set.
	/// </summary>
	public string Chk_isolation_aucune
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Chk_isolation_Inc
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Chk_isolation_ITE
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Chk_isolation_ITI
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Chk_isolation_ITR
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Chk_isolation_Rupteurs
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Chk_isolation_donne_par_R
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Chk_isolation_donne_par_annee
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Cmb_R_isolant
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Cmb_Epaisseur_isolant
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Cmb_annee_isolation
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Cmb_annee_isolation_type
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Cmb_annee_renovation_type
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Cmb_annee_renovation
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Chk_TxtUManuel
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string TxtUManuel
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	/// <summary>
	/// The getter performs no computation and consults no other property. It returns null even
	/// after TxtUManuel, Chk_TxtUManuel or Cmb_Composant have been assigned.
	/// </summary>
	public string U_calcule
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	/// <summary>
	/// Neither accessor parses or builds any text. The getter yields null, so a caller that loads
	/// the result into an XML reader must check for null first.
	/// </summary>
	public string Calcul_Composant_xml
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string b_calcule
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Cmb_libelle_composant
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Check_libelle_composant
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Reco_possible
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Text_donnant_sur_Sch
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Check_donnant_sur_Sch_isole
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Check_donnant_sur_ETS_isole
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Check_donnant_sur_Etat_isolation_inconnue
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Check_donnant_sur_isole_justif
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Check_donnant_sur_Sch_isole_justif
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Check_donnant_sur_ETS_isole_justif
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string veranda_orientation_justif
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	/// <summary>
	/// The three veranda properties and Txt_veranda_data are independent of each other and of
	/// veranda_orientation_justif. Setting one does not change what any of the others return.
	/// </summary>
	public string Chk_veranda_N
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Chk_veranda_S
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Chk_veranda_EO
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Txt_veranda_data
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string composant_specifique_u
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string composant_specifique_sav
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Check_Txt_Descriptif_Manuel
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Txt_Descriptif_ADEME
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string ComboBox_donnant_sur_nom_donnee
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Cmb_Isolation_mauvais
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	/// <summary>
	/// Both accessors of Detail_Calcul_surface and its two donnant_sur variants below are
	/// independent. Setting TxtSurface or a Surface_partie value does not produce any detail text
	/// here, and each getter returns null.
	/// </summary>
	public string Detail_Calcul_surface
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Detail_Calcul_surface_donnant_sur_Sch
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Detail_Calcul_surface_donnant_sur_Sext
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string ChkEnduitEpais
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Chk_Doublage_sup15mm
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Chk_Doublage_inf15mm
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	public string Chk_Doublage_LameAir
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}

	/// <summary>
	/// Like every other property, assigning data_fiche_technique leaves _data_fiche_technique at
	/// null and stores nothing. The next read of this property returns null.
	/// </summary>
	public string data_fiche_technique
	{
		[MethodImpl(MethodImplOptions.NoInlining)]
		get
		{
			return null;
		}
		[MethodImpl(MethodImplOptions.NoInlining)]
		set
		{
		}
	}
}
