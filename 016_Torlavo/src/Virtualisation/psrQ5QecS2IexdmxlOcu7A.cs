/*
 * Holds three record types whose static fields name the tables they correspond to. Almost every
 * value is kept as an unvalidated string, and the only int is the one used for the appointment
 * sort. Each record carries its own key plus a unit key, and the sheet and exposure records also
 * carry a personnel key. Nothing in these classes joins records on those keys. The static sorting
 * helpers do not reorder a list in place: they build a new sorted list and store it back through
 * the ref parameter.
 */
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Net.NetworkInformation;
using Microsoft.Win32;
using System.Management;
using System.Windows;
using System.Windows.Forms;

namespace Torlavo.Virtualisation
{
	/// <summary>
	/// Describes one person's row: unit, surname, first name, post, sheet references, time figures
	/// and start/end dates. Every property reads and writes its backing field directly, so an unset
	/// value stays null.
	/// </summary>
	public class C_Z_Risques_pro_Penibilite_Personnel
	{
		//-------------------------------------------------------------------------
		private string _id_classement_champs;
		/// <summary>
		/// Free-form string. None of the sorting helpers in this file read it.
		/// </summary>
		public string id_classement_champs
		{
			get { return _id_classement_champs; }
			set { _id_classement_champs = value; }
		}
		//-------------------------------------------------------------------------
		private string _ClefComposant;
		private string _ClefComposantUnite;

		private string _Unite;
		private string _Nom;
		private string _Prenom;
		private string _Poste;
		private string _Fiche;
		private string _Fiche_Expo;

		/// <summary>
		/// The time figures are independent strings, and TPS_Total is not computed from the other
		/// four anywhere in this class.
		/// </summary>
		private string _TPS_MatA;
		private string _TPS_MatB;
		private string _TPS_MatC;
		private string _TPS_Prvlt;
		private string _TPS_Total;

		/// <summary>
		/// The start and end dates are strings, so nothing here compares them as dates or checks
		/// that the start comes before the end.
		/// </summary>
		private string _Date_D;
		private string _Date_F;

		/// <summary>
		/// Public and not readonly, so any caller can replace the table name after the static
		/// constructor sets it.
		/// </summary>
		public static string Table_Z_RisquesPro_Penibilité_Personnel;

		/// <summary>
		/// Runs once, before the first instance is created or any static member is used, so the
		/// table name is set before any code can read it.
		/// </summary>
		static C_Z_Risques_pro_Penibilite_Personnel()
		{
			Table_Z_RisquesPro_Penibilité_Personnel = "Z_Risques_pro_Penibilité_Personnel";
		}

		public C_Z_Risques_pro_Penibilite_Personnel()
		{
		}
		/// <summary>
		/// Builds a new list ordered by Unite, then Nom, then Prenom, and assigns it to the
		/// caller's variable. Any other reference to the old list keeps the old order. OrderBy is
		/// stable, so rows equal on all three keys keep their input order, and null strings sort
		/// before non-null ones. Example: (U1,Martin,Paul), (U1,Durand,Zoe), (U0,Roux,Ana) becomes
		/// Roux, Durand, Martin. A null list makes the LINQ call throw.
		/// </summary>
		public static void Trier_Unite_Nom_Prenom(ref System.Collections.Generic.List<C_Z_Risques_pro_Penibilite_Personnel> _liste)
		{
			_liste = _liste.OrderBy(a => a.Unite).ThenBy(b => b.Nom).ThenBy(c => c.Prenom).ToList();
		}
		public C_Z_Risques_pro_Penibilite_Personnel(C_Z_Risques_pro_Penibilite_Personnel _Composant)
		{
		}
		public string ClefComposant
		{
			get { return _ClefComposant; }
			set { _ClefComposant = value; }
		}
		public string ClefComposantUnite
		{
			get { return _ClefComposantUnite; }
			set { _ClefComposantUnite = value; }
		}

		public string Unite
		{
			get { return _Unite; }
			set { _Unite = value; }
		}
		public string Nom
		{
			get { return _Nom; }
			set { _Nom = value; }
		}
		public string Prenom
		{
			get { return _Prenom; }
			set { _Prenom = value; }
		}
		public string Poste
		{
			get { return _Poste; }
			set { _Poste = value; }
		}
		public string Fiche
		{
			get { return _Fiche; }
			set { _Fiche = value; }
		}
		public string Fiche_Expo
		{
			get { return _Fiche_Expo; }
			set { _Fiche_Expo = value; }
		}
		public string TPS_MatA
		{
			get { return _TPS_MatA; }
			set { _TPS_MatA = value; }
		}
		public string TPS_MatB
		{
			get { return _TPS_MatB; }
			set { _TPS_MatB = value; }
		}
		public string TPS_MatC
		{
			get { return _TPS_MatC; }
			set { _TPS_MatC = value; }
		}
		public string TPS_Prvlt
		{
			get { return _TPS_Prvlt; }
			set { _TPS_Prvlt = value; }
		}
		public string TPS_Total
		{
			get { return _TPS_Total; }
			set { _TPS_Total = value; }
		}
		public string Date_D
		{
			get { return _Date_D; }
			set { _Date_D = value; }
		}
		public string Date_F
		{
			get { return _Date_F; }
			set { _Date_F = value; }
		}

	}

	/// <summary>
	/// Describes one sheet: designation, identified risk, exposure dates, organisational,
	/// collective and individual measures, and comments. It is tied to a unit and a person by key
	/// strings.
	/// </summary>
	public class C_Z_Risques_pro_Penibilite_FICHE
	{
		//-------------------------------------------------------------------------
		private string _id_classement_champs;
		public string id_classement_champs
		{
			get { return _id_classement_champs; }
			set { _id_classement_champs = value; }
		}
		//-------------------------------------------------------------------------
		private string _ClefComposant;
		private string _ClefComposantUnite;
		/// <summary>
		/// Extra key beyond the unit key, present here and in the exposure record but not in the
		/// personnel record.
		/// </summary>
		private string _ClefComposantPersonnel;

		private string _Designation;
		private string _RisqueIdentifie;
		/// <summary>
		/// Exposure start and end are plain strings, with no parsing and no check on their order.
		/// </summary>
		private string _DateExpoDebut;
		private string _DateExpoFin;
		private string _MesureOrganisation;
		private string _MesureCollectives;
		private string _MesureIndividuelles;
		private string _Commentaires;

		/// <summary>
		/// Same pattern as the personnel table name: assigned once by the static constructor but
		/// writable afterwards.
		/// </summary>
		public static string Table_Z_Risques_pro_Penibilite_FICHE;

		static C_Z_Risques_pro_Penibilite_FICHE()
		{
			Table_Z_Risques_pro_Penibilite_FICHE = "Z_Risques_pro_Penibilite_FICHE";
		}

		public C_Z_Risques_pro_Penibilite_FICHE()
		{
		}
		public C_Z_Risques_pro_Penibilite_FICHE(C_Z_Risques_pro_Penibilite_FICHE _Composant)
		{
		}
		public string ClefComposant
		{
			get { return _ClefComposant; }
			set { _ClefComposant = value; }
		}
		public string ClefComposantUnite
		{
			get { return _ClefComposantUnite; }
			set { _ClefComposantUnite = value; }
		}
		public string ClefComposantPersonnel
		{
			get { return _ClefComposantPersonnel; }
			set { _ClefComposantPersonnel = value; }
		}

		public string Designation
		{
			get { return _Designation; }
			set { _Designation = value; }
		}
		public string RisqueIdentifie
		{
			get { return _RisqueIdentifie; }
			set { _RisqueIdentifie = value; }
		}
		public string DateExpoDebut
		{
			get { return _DateExpoDebut; }
			set { _DateExpoDebut = value; }
		}
		public string DateExpoFin
		{
			get { return _DateExpoFin; }
			set { _DateExpoFin = value; }
		}
		public string MesureOrganisation
		{
			get { return _MesureOrganisation; }
			set { _MesureOrganisation = value; }
		}
		public string MesureCollectives
		{
			get { return _MesureCollectives; }
			set { _MesureCollectives = value; }
		}
		public string MesureIndividuelles
		{
			get { return _MesureIndividuelles; }
			set { _MesureIndividuelles = value; }
		}
		public string Commentaires
		{
			get { return _Commentaires; }
			set { _Commentaires = value; }
		}
	}

	/// <summary>
	/// Describes one exposure event: folder, appointment date, address, nature, operator, the
	/// listeA/listeB/listeC and sampling values with their matching times, the EPI, MPC and EMP
	/// fields, and other risks.
	/// </summary>
	public class C_Z_Risques_pro_Penibilite_FICHE_Exposition
	{
		//-------------------------------------------------------------------------
		private string _id_classement_champs;
		public string id_classement_champs
		{
			get { return _id_classement_champs; }
			set { _id_classement_champs = value; }
		}
		//-------------------------------------------------------------------------
		private string _ClefComposant;
		private string _ClefComposantUnite;
		private string _ClefComposantPersonnel;
		private string _Dossier;
		/// <summary>
		/// Stores the appointment as a string, next to the int Date_RDV. Nothing keeps the two in
		/// step, and only Date_RDV drives sorting.
		/// </summary>
		private string _rdv_date;
		/// <summary>
		/// Int, so Trier_date orders it numerically. A record where it was never set holds 0 and
		/// sorts last.
		/// </summary>
		private int _Date_RDV;
		private string _Adresse;
		private string _Nature;
		private string _operateur;
		private string _Amiante_listeA;
		private string _Amiante_listeB;
		private string _Amiante_listeC;
		private string _Amiante_prelevement;
		private string _Commentaires;
		/// <summary>
		/// Each time has its own string. Amiante_temps_total is stored separately rather than
		/// summed from them.
		/// </summary>
		private string _Amiante_listeA_temps;
		private string _Amiante_listeB_temps;
		private string _Amiante_listeC_temps;
		private string _Amiante_prelevement_temps;
		private string _Amiante_temps_total;
		private string _Amiante_EPI;
		private string _Amiante_MPC;
		private string _Amiante_EMP;
		private string _Amiante_AutresRisques;

		public static string Table_Z_Risques_pro_Penibilite_FICHE_Exposition;

		static C_Z_Risques_pro_Penibilite_FICHE_Exposition()
		{
			Table_Z_Risques_pro_Penibilite_FICHE_Exposition = "Z_Risques_pro_Penibilite_FICHE_Exposition";
		}
		/// <summary>
		/// Sorts Dossier in descending order as strings, not numbers, using the default string
		/// comparer: "9" comes before "10" because "9" compares greater than "10". Nulls end up
		/// last. The result replaces the caller's list through ref.
		/// </summary>
		public static void Trier_dossier(ref System.Collections.Generic.List<C_Z_Risques_pro_Penibilite_FICHE_Exposition> _liste)
		{
			_liste = _liste.OrderByDescending(a => a.Dossier).ToList();
		}
		/// <summary>
		/// Sorts in descending numeric order on Date_RDV: values 5, 12, 3 become 12, 5, 3, and
		/// equal values keep their input order. The new list is written back through ref, as in
		/// Trier_dossier.
		/// </summary>
		public static void Trier_date(ref System.Collections.Generic.List<C_Z_Risques_pro_Penibilite_FICHE_Exposition> _liste)
		{
			_liste = _liste.OrderByDescending(a => a.Date_RDV).ToList();
		}

		public C_Z_Risques_pro_Penibilite_FICHE_Exposition()
		{
		}
		public C_Z_Risques_pro_Penibilite_FICHE_Exposition(C_Z_Risques_pro_Penibilite_FICHE_Exposition _Composant)
		{
		}

		public string ClefComposant
		{
			get { return _ClefComposant; }
			set { _ClefComposant = value; }
		}
		public string ClefComposantUnite
		{
			get { return _ClefComposantUnite; }
			set { _ClefComposantUnite = value; }
		}
		public string ClefComposantPersonnel
		{
			get { return _ClefComposantPersonnel; }
			set { _ClefComposantPersonnel = value; }
		}
		public string Dossier
		{
			get { return _Dossier; }
			set { _Dossier = value; }
		}
		public string rdv_date
		{
			get { return _rdv_date; }
			set { _rdv_date = value; }
		}
		public int Date_RDV
		{
			get { return _Date_RDV; }
			set { _Date_RDV = value; }
		}
		public string Adresse
		{
			get { return _Adresse; }
			set { _Adresse = value; }
		}
		public string Nature
		{
			get { return _Nature; }
			set { _Nature = value; }
		}
		public string operateur
		{
			get { return _operateur; }
			set { _operateur = value; }
		}
		public string Amiante_listeA
		{
			get { return _Amiante_listeA; }
			set { _Amiante_listeA = value; }
		}
		public string Amiante_listeB
		{
			get { return _Amiante_listeB; }
			set { _Amiante_listeB = value; }
		}
		public string Amiante_listeC
		{
			get { return _Amiante_listeC; }
			set { _Amiante_listeC = value; }
		}
		public string Amiante_prelevement
		{
			get { return _Amiante_prelevement; }
			set { _Amiante_prelevement = value; }
		}
		public string Commentaires
		{
			get { return _Commentaires; }
			set { _Commentaires = value; }
		}
		public string Amiante_listeA_temps
		{
			get { return _Amiante_listeA_temps; }
			set { _Amiante_listeA_temps = value; }
		}
		public string Amiante_listeB_temps
		{
			get { return _Amiante_listeB_temps; }
			set { _Amiante_listeB_temps = value; }
		}
		public string Amiante_listeC_temps
		{
			get { return _Amiante_listeC_temps; }
			set { _Amiante_listeC_temps = value; }
		}
		public string Amiante_prelevement_temps
		{
			get { return _Amiante_prelevement_temps; }
			set { _Amiante_prelevement_temps = value; }
		}
		public string Amiante_temps_total
		{
			get { return _Amiante_temps_total; }
			set { _Amiante_temps_total = value; }
		}
		public string Amiante_EPI
		{
			get { return _Amiante_EPI; }
			set { _Amiante_EPI = value; }
		}
		public string Amiante_MPC
		{
			get { return _Amiante_MPC; }
			set { _Amiante_MPC = value; }
		}
		public string Amiante_EMP
		{
			get { return _Amiante_EMP; }
			set { _Amiante_EMP = value; }
		}
		public string Amiante_AutresRisques
		{
			get { return _Amiante_AutresRisques; }
			set { _Amiante_AutresRisques = value; }
		}
	}
}
