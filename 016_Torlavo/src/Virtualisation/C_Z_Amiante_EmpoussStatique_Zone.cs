/*
 * Models one zone as a flat set of string properties. Besides descriptive values, it has four
 * parallel groups of objective properties: an unsuffixed group and groups suffixed Env, Fin and
 * autre. Each group has letter, text, label, SA, BS, duration, recommendation, frequency, count,
 * fraction and grid-opening entries. As written, every property getter returns null and every
 * setter ignores its value, so none of the private fields is reached through them. The public
 * field batiment_order is the only member whose assigned value can be read back, and both
 * constructors and the static sort method have empty bodies.
 */
namespace Torlavo.Virtualisation
{
	using Interop.DAO;
	using System.Collections.Generic;
	using System.Diagnostics.CodeAnalysis;
	using System.Windows.Forms;

	public class C_Z_Amiante_EmpoussStatique_Zone
	{
		private string _id_classement_champs;

		/// <summary>
		/// A plain public field, so it keeps whatever a caller assigns. It starts at 0 on every new
		/// instance, including one built by the copy constructor, which does not take it from its
		/// argument.
		/// </summary>
		public int batiment_order;

		private string _ClefComposantBatiment;
		private string _ClefComposantZone;
		private string _NomZone;
		private string _InfoNbrPiece;
		private string _CirculationAire;
		private string _ChocsVibrations;
		private string _Occupation;
		private string _Usage;
		private string _PeriodeOcuppation;
		private string _CategorieZone;
		private string _CategorieEtat;
		private string _ObjectifLettre;
		private string _ObjectifTextLibelle;
		private string _ObjectifText;
		private string _ObjectifSA;
		private string _ObjectifBS;
		private string _DureePrvlt;
		private string _Recommandation;
		private string _Frequence;
		private string _InfoNbrPrvlt;
		private string _Fraction;
		private string _OuvertureGrille;
		private string _ObjectifLettreEnv;
		private string _ObjectifTextLibelleEnv;
		private string _ObjectifTextEnv;
		private string _ObjectifSAEnv;
		private string _ObjectifBSEnv;
		private string _DureePrvltEnv;
		private string _RecommandationEnv;
		private string _FrequenceEnv;
		private string _InfoNbrPrvltEnv;
		private string _Fraction_Env;
		private string _OuvertureGrille_Env;
		private string _ObjectifLettreFin;
		private string _ObjectifTextLibelleFin;
		private string _ObjectifTextFin;
		private string _ObjectifSAFin;
		private string _ObjectifBSFin;
		private string _DureePrvltFin;
		private string _RecommandationFin;
		private string _FrequenceFin;
		private string _InfoNbrPrvltFin;
		private string _Fraction_fin;
		private string _OuvertureGrille_fin;
		private string _ObjectifLettreautre;
		private string _ObjectifTextLibelleautre;
		private string _ObjectifTextautre;
		private string _ObjectifSAautre;
		private string _ObjectifBSautre;
		private string _DureePrvltautre;
		private string _Recommandationautre;
		private string _Frequenceautre;
		private string _InfoNbrPrvltautre;
		private string _Fractionautre;
		private string _OuvertureGrilleautre;
		private string _ActiviteHumaine;
		private string _CommentaireZone;
		private string _Plan;
		private string _Plan2;
		private string _Materiaux;
		private string _Emplacement;
		private string _EtatConservation;
		private string _Protection;
		private string _NbrPers;
		private string _Exterieur;
		private string _TopoLocale;
		private string _TypoBat;
		private string _TypeAnalyse;
		private string _TypeAmiante;
		private string _Respiratoire;
		private string _RespiratoireFacteur;
		private string _NePasAfficher;

		/// <summary>
		/// Reads yield null whatever was assigned, so code that sets this value and reads it back
		/// gets null, not its own string.
		/// </summary>
		public string id_classement_champs
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		/// <summary>
		/// The list is passed by ref, so a body could replace the caller's reference. With the
		/// empty body, the caller's variable, the list's contents and their order are all left as
		/// they were, and passing a null list causes no exception.
		/// </summary>
		public static void Trier_ZoneHomogene(ref List<C_Z_Amiante_EmpoussStatique_Zone> _liste)
		{
		}

		/// <summary>
		/// Leaves every string field null and batiment_order at 0.
		/// </summary>
		public C_Z_Amiante_EmpoussStatique_Zone() : base()
		{
		}

		/// <summary>
		/// element is never read, so the result matches an instance from the parameterless
		/// constructor, and passing null does not throw.
		/// </summary>
		public C_Z_Amiante_EmpoussStatique_Zone(C_Z_Amiante_EmpoussStatique_Zone element) : base()
		{
		}

		/// <summary>
		/// Like every property below, the getter returns null and the setter ignores value. An
		/// object initializer or assignment therefore leaves no trace, and any caller comparing,
		/// sorting or displaying this value sees null.
		/// </summary>
		public string ClefComposantBatiment
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string ClefComposantZone
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string NomZone
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string InfoNbrPiece
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string CirculationAire
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string ChocsVibrations
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string Occupation
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string Usage
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string PeriodeOcuppation
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string CategorieZone
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string CategorieEtat
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		/// <summary>
		/// First property of the unsuffixed objective group. The same eleven-property pattern
		/// repeats below with the Env, Fin and autre suffixes, always in the order letter, text,
		/// label, SA, BS, duration, recommendation, frequency, count, fraction, grid opening.
		/// </summary>
		public string ObjectifLettre
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string ObjectifText
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string ObjectifTextLibelle
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string ObjectifSA
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string ObjectifBS
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string DureePrvlt
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string Recommandation
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string Frequence
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string InfoNbrPrvlt
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string Fraction
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string OuvertureGrille
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		/// <summary>
		/// Start of the Env group. Its properties mirror the unsuffixed group one for one and share
		/// nothing with them, so reading either group returns null independently.
		/// </summary>
		public string ObjectifLettreEnv
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string ObjectifTextEnv
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string ObjectifTextLibelleEnv
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string ObjectifSAEnv
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string ObjectifBSEnv
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string DureePrvltEnv
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string RecommandationEnv
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string FrequenceEnv
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string InfoNbrPrvltEnv
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string Fraction_Env
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string OuvertureGrille_Env
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		/// <summary>
		/// Start of the Fin group, built on the same eleven-property pattern as the groups above.
		/// </summary>
		public string ObjectifLettreFin
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string ObjectifTextFin
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string ObjectifTextLibelleFin
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string ObjectifSAFin
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string ObjectifBSFin
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string DureePrvltFin
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string RecommandationFin
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string FrequenceFin
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string InfoNbrPrvltFin
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		/// <summary>
		/// The property is spelled Fraction_Fin while the field is _Fraction_fin. The property does
		/// not touch that field, so renaming either one has no effect on the other.
		/// </summary>
		public string Fraction_Fin
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string OuvertureGrille_Fin
		{
			get
			{
				return null;
			}

			set
			{
			}
		}


		/// <summary>
		/// Start of the autre group, again eleven properties in the same order as the other three
		/// groups.
		/// </summary>
		public string ObjectifLettreautre
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string ObjectifTextautre
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string ObjectifTextLibelleautre
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string ObjectifSAautre
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string ObjectifBSautre
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string DureePrvltautre
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string Recommandationautre
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string Frequenceautre
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string InfoNbrPrvltautre
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		/// <summary>
		/// Spelled FractionAutre with a capital A, unlike the other members of this group such as
		/// ObjectifLettreautre. Callers that bind by property name must use this exact spelling.
		/// </summary>
		public string FractionAutre
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string OuvertureGrilleautre
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		/// <summary>
		/// From here on the properties hold descriptive zone values rather than objective values,
		/// with the same null getter and ignored setter.
		/// </summary>
		public string ActiviteHumaine
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string CommentaireZone
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		/// <summary>
		/// Plan and Plan2 are separate properties, and neither getter falls back to the other, so
		/// both return null.
		/// </summary>
		public string Plan
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string Plan2
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string Materiaux
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string Emplacement
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string EtatConservation
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string Protection
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string NbrPers
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string Exterieur
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string TopoLocale
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string TypoBat
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string TypeAnalyse
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string TypeAmiante
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string Respiratoire
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		public string RespiratoireFacteur
		{
			get
			{
				return null;
			}

			set
			{
			}
		}

		/// <summary>
		/// Because the getter returns null, a caller comparing it for equality with any non-null
		/// string gets false. Calling a string method on the result, such as Equals or Trim, throws
		/// a NullReferenceException.
		/// </summary>
		public string NePasAfficher
		{
			get
			{
				return null;
			}

			set
			{
			}
		}
	}
}
