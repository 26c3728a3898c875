using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Xml.Serialization;

namespace XML_Ralbenex
{
	/// <remarks />
	[GeneratedCode("xsd", "4.0.30319.33440")]
	[Serializable]
	[DebuggerStepThrough]
	[DesignerCategory("code")]
	[XmlType(AnonymousType = true)]
	public class DossierDeDiagnosticsInformationsDossierDiagnostiqueur
	{
		private string nomField;

		private string prenomField;

		private string emailField;

		/// <remarks />
		public string Nom
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.nomField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.nomField = value;
			}
		}

		/// <remarks />
		public string Prenom
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.prenomField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.prenomField = value;
			}
		}

		/// <remarks />
		public string email
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.emailField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.emailField = value;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public DossierDeDiagnosticsInformationsDossierDiagnostiqueur()
		{
		}
	}

	/// <remarks />
	[GeneratedCode("xsd", "4.0.30319.33440")]
	[Serializable]
	[DebuggerStepThrough]
	[DesignerCategory("code")]
	[XmlType(AnonymousType = true)]
	public class DossierDeDiagnosticsInformationsDossierBienImmobilier
	{
		private string adresseField;

		private string complementField;

		private string cpField;

		private string villeField;

		private string numerosLotField;

		private string natureField;

		private string descriptifField;

		/// <remarks />
		public string Adresse
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.adresseField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.adresseField = value;
			}
		}

		/// <remarks />
		public string Complement
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.complementField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.complementField = value;
			}
		}

		/// <remarks />
		public string CP
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.cpField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.cpField = value;
			}
		}

		/// <remarks />
		public string Ville
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.villeField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.villeField = value;
			}
		}

		/// <remarks />
		public string NumerosLot
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.numerosLotField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.numerosLotField = value;
			}
		}

		/// <remarks />
		public string Nature
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.natureField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.natureField = value;
			}
		}

		/// <remarks />
		public string Descriptif
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.descriptifField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.descriptifField = value;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public DossierDeDiagnosticsInformationsDossierBienImmobilier()
		{
		}
	}

	/// <remarks />
	[GeneratedCode("xsd", "4.0.30319.33440")]
	[Serializable]
	[DebuggerStepThrough]
	[DesignerCategory("code")]
	[XmlType(AnonymousType = true)]
	public class DossierDeDiagnosticsInformationsDossierProprietaire
	{
		private string raisonSocialeField;

		private string nomField;

		private string prenomField;

		private string emailField;

		private string telField;

		/// <remarks />
		public string RaisonSociale
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.raisonSocialeField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.raisonSocialeField = value;
			}
		}

		/// <remarks />
		public string Nom
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.nomField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.nomField = value;
			}
		}

		/// <remarks />
		public string Prenom
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.prenomField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.prenomField = value;
			}
		}

		/// <remarks />
		public string email
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.emailField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.emailField = value;
			}
		}

		/// <remarks />
		public string tel
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.telField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.telField = value;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public DossierDeDiagnosticsInformationsDossierProprietaire()
		{
		}
	}

	/// <remarks />
	[GeneratedCode("xsd", "4.0.30319.33440")]
	[Serializable]
	[DebuggerStepThrough]
	[DesignerCategory("code")]
	[XmlType(AnonymousType = true)]
	public class DossierDeDiagnosticsDiagnostics
	{
		private DossierDeDiagnosticsDiagnosticsDPE dPEField;

		private DossierDeDiagnosticsDiagnosticsPlomb plombField;

		private DossierDeDiagnosticsDiagnosticsAmiante amianteField;

		private DossierDeDiagnosticsDiagnosticsTermites termitesField;

		private DossierDeDiagnosticsDiagnosticsEtatParasitaire etatParasitaireField;

		private DossierDeDiagnosticsDiagnosticsMerules merulesField;

		private DossierDeDiagnosticsDiagnosticsElectricite electriciteField;

		private DossierDeDiagnosticsDiagnosticsGaz gazField;

		private DossierDeDiagnosticsDiagnosticsAssainissementCollectif assainissementCollectifField;

		private DossierDeDiagnosticsDiagnosticsEtatsDesRisques etatsDesRisquesField;

		private DossierDeDiagnosticsDiagnosticsEtatRisquesPollutionDesSols etatRisquesPollutionDesSolsField;

		private DossierDeDiagnosticsDiagnosticsSuperficieLoiCarrez superficieLoiCarrezField;

		private DossierDeDiagnosticsDiagnosticsSurfaceHabitable surfaceHabitableField;

		/// <remarks />
		public DossierDeDiagnosticsDiagnosticsDPE DPE
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.dPEField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.dPEField = value;
			}
		}

		/// <remarks />
		public DossierDeDiagnosticsDiagnosticsPlomb Plomb
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.plombField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.plombField = value;
			}
		}

		/// <remarks />
		public DossierDeDiagnosticsDiagnosticsAmiante Amiante
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.amianteField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.amianteField = value;
			}
		}

		/// <remarks />
		public DossierDeDiagnosticsDiagnosticsTermites Termites
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.termitesField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.termitesField = value;
			}
		}

		/// <remarks />
		public DossierDeDiagnosticsDiagnosticsEtatParasitaire EtatParasitaire
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.etatParasitaireField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.etatParasitaireField = value;
			}
		}

		/// <remarks />
		public DossierDeDiagnosticsDiagnosticsMerules Merules
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.merulesField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.merulesField = value;
			}
		}

		/// <remarks />
		public DossierDeDiagnosticsDiagnosticsElectricite Electricite
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.electriciteField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.electriciteField = value;
			}
		}

		/// <remarks />
		public DossierDeDiagnosticsDiagnosticsGaz Gaz
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.gazField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.gazField = value;
			}
		}

		/// <remarks />
		public DossierDeDiagnosticsDiagnosticsAssainissementCollectif AssainissementCollectif
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.assainissementCollectifField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.assainissementCollectifField = value;
			}
		}

		/// <remarks />
		public DossierDeDiagnosticsDiagnosticsEtatsDesRisques EtatsDesRisques
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.etatsDesRisquesField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.etatsDesRisquesField = value;
			}
		}

		/// <remarks />
		public DossierDeDiagnosticsDiagnosticsEtatRisquesPollutionDesSols EtatRisquesPollutionDesSols
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.etatRisquesPollutionDesSolsField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.etatRisquesPollutionDesSolsField = value;
			}
		}

		/// <remarks />
		public DossierDeDiagnosticsDiagnosticsSuperficieLoiCarrez SuperficieLoiCarrez
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.superficieLoiCarrezField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.superficieLoiCarrezField = value;
			}
		}

		/// <remarks />
		public DossierDeDiagnosticsDiagnosticsSurfaceHabitable SurfaceHabitable
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.surfaceHabitableField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.surfaceHabitableField = value;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public DossierDeDiagnosticsDiagnostics()
		{
		}
	}

	/// <remarks />
	[GeneratedCode("xsd", "4.0.30319.33440")]
	[Serializable]
	[DebuggerStepThrough]
	[DesignerCategory("code")]
	[XmlType(AnonymousType = true)]
	public class DossierDeDiagnosticsDiagnosticsDPE
	{
		private DossierDeDiagnosticsDiagnosticsDPERequis itemField;

		/// <remarks />
		[XmlElement("Requis")]
		public DossierDeDiagnosticsDiagnosticsDPERequis Item
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.itemField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.itemField = value;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public DossierDeDiagnosticsDiagnosticsDPE()
		{
		}
	}

	/// <remarks />
	[GeneratedCode("xsd", "4.0.30319.33440")]
	[Serializable]
	[DebuggerStepThrough]
	[DesignerCategory("code")]
	[XmlType(AnonymousType = true)]
	public class DossierDeDiagnosticsDiagnosticsDPERequis
	{
		private object itemField;

		/// <remarks />
		[XmlElement("Fourni", typeof(DossierDeDiagnosticsDiagnosticsDPERequisFourni))]
		[XmlElement("NonFourni", typeof(DossierDeDiagnosticsDiagnosticsDPERequisNonFourni))]
		public object Item
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.itemField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.itemField = value;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public DossierDeDiagnosticsDiagnosticsDPERequis()
		{
		}
	}

	/// <remarks />
	[GeneratedCode("xsd", "4.0.30319.33440")]
	[Serializable]
	[DebuggerStepThrough]
	[DesignerCategory("code")]
	[XmlType(AnonymousType = true)]
	public class DossierDeDiagnosticsDiagnosticsDPERequisFourni
	{
		private DossierDeDiagnosticsDiagnosticsDPERequisFourniConclusion conclusionField;

		private string numeroEnregistrementADEMEField;

		private DateTime dateAttestationDiagnosticField;

		private bool dateAttestationDiagnosticFieldSpecified;

		/// <remarks />
		public DossierDeDiagnosticsDiagnosticsDPERequisFourniConclusion Conclusion
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.conclusionField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.conclusionField = value;
			}
		}

		/// <remarks />
		public string NumeroEnregistrementADEME
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.numeroEnregistrementADEMEField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.numeroEnregistrementADEMEField = value;
			}
		}

		/// <remarks />
		[XmlElement(DataType = "date")]
		public DateTime DateAttestationDiagnostic
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.dateAttestationDiagnosticField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.dateAttestationDiagnosticField = value;
			}
		}

		/// <remarks />
		[XmlIgnore]
		public bool DateAttestationDiagnosticSpecified
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.dateAttestationDiagnosticFieldSpecified;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.dateAttestationDiagnosticFieldSpecified = value;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public DossierDeDiagnosticsDiagnosticsDPERequisFourni()
		{
		}
	}

	[GeneratedCode("xsd", "4.0.30319.33440")]
	[Serializable]
	[DebuggerStepThrough]
	[DesignerCategory("code")]
	[XmlType(AnonymousType = true)]
	public class DossierDeDiagnosticsDiagnosticsDPERequisFourniConclusion
	{
		private decimal consommationEnergieField;

		private bool consommationEnergieFieldSpecified;

		private EtiquetteDPE consommationEtiquetteField;

		private bool consommationEtiquetteFieldSpecified;

		private decimal emissionGESField;

		private bool emissionGESFieldSpecified;

		private EtiquetteDPE emissionEtiquetteField;

		private bool emissionEtiquetteFieldSpecified;

		/// <remarks />
		public decimal ConsommationEnergie
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.consommationEnergieField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.consommationEnergieField = value;
			}
		}

		/// <remarks />
		[XmlIgnore]
		public bool ConsommationEnergieSpecified
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.consommationEnergieFieldSpecified;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.consommationEnergieFieldSpecified = value;
			}
		}

		/// <remarks />
		public EtiquetteDPE ConsommationEtiquette
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.consommationEtiquetteField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.consommationEtiquetteField = value;
			}
		}

		/// <remarks />
		[XmlIgnore]
		public bool ConsommationEtiquetteSpecified
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.consommationEtiquetteFieldSpecified;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.consommationEtiquetteFieldSpecified = value;
			}
		}

		/// <remarks />
		public decimal EmissionGES
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.emissionGESField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.emissionGESField = value;
			}
		}

		/// <remarks />
		[XmlIgnore]
		public bool EmissionGESSpecified
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.emissionGESFieldSpecified;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.emissionGESFieldSpecified = value;
			}
		}

		/// <remarks />
		public EtiquetteDPE EmissionEtiquette
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.emissionEtiquetteField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.emissionEtiquetteField = value;
			}
		}

		/// <remarks />
		[XmlIgnore]
		public bool EmissionEtiquetteSpecified
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.emissionEtiquetteFieldSpecified;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.emissionEtiquetteFieldSpecified = value;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public DossierDeDiagnosticsDiagnosticsDPERequisFourniConclusion()
		{
		}
	}

	/// <remarks />
	[GeneratedCode("xsd", "4.0.30319.33440")]
	[Serializable]
	[DebuggerStepThrough]
	[DesignerCategory("code")]
	[XmlType(AnonymousType = true)]
	public class DossierDeDiagnosticsDiagnosticsDPERequisNonFourni
	{
		private string motifField;

		/// <remarks />
		public string Motif
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.motifField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.motifField = value;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public DossierDeDiagnosticsDiagnosticsDPERequisNonFourni()
		{
		}
	}

	/// <remarks />
	[GeneratedCode("xsd", "4.0.30319.33440")]
	[Serializable]
	[DebuggerStepThrough]
	[DesignerCategory("code")]
	[XmlType(AnonymousType = true)]
	public class DossierDeDiagnosticsDiagnosticsPlomb
	{
		private DossierDeDiagnosticsDiagnosticsPlombRequis itemField;

		/// <remarks />
		[XmlElement("Requis")]
		public DossierDeDiagnosticsDiagnosticsPlombRequis Item
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.itemField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.itemField = value;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public DossierDeDiagnosticsDiagnosticsPlomb()
		{
		}
	}

	/// <remarks />
	[GeneratedCode("xsd", "4.0.30319.33440")]
	[Serializable]
	[DebuggerStepThrough]
	[DesignerCategory("code")]
	[XmlType(AnonymousType = true)]
	public class DossierDeDiagnosticsDiagnosticsPlombRequis
	{
		private object itemField;

		/// <remarks />
		[XmlElement("Fourni", typeof(DossierDeDiagnosticsDiagnosticsPlombRequisFourni))]
		[XmlElement("NonFourni", typeof(DossierDeDiagnosticsDiagnosticsPlombRequisNonFourni))]
		public object Item
		{
			[MethodImpl(MethodImplOptions.NoInlining)]
			get
			{
				return this.itemField;
			}

			[MethodImpl(MethodImplOptions.NoInlining)]
			set
			{
				this.itemField = value;
			}
		}

		[MethodImpl(MethodImplOptions.NoInlining)]
		public DossierDeDiagnosticsDiagnosticsPlombRequis()
		{
		}
	}
}
