using System;
using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Xml;
using System.Xml.Serialization;

namespace XML_Ralbenex
{
    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategory("code")]
    [GeneratedCode("xsd", "4.0.30319.33440")]
    [XmlType(AnonymousType = true)]
    [XmlRoot(Namespace = "", IsNullable = false)]
    public class DossierDeDiagnostics
    {
        private string versionFormatEchangeField;

        private DossierDeDiagnosticsInformationsDossier informationsDossierField;

        private DossierDeDiagnosticsDiagnostics diagnosticsField;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public DossierDeDiagnostics()
        {
        }

        public string VersionFormatEchange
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

        public DossierDeDiagnosticsInformationsDossier InformationsDossier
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

        public DossierDeDiagnosticsDiagnostics Diagnostics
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

    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategory("code")]
    [GeneratedCode("xsd", "4.0.30319.33440")]
    [XmlType(AnonymousType = true)]
    public class DossierDeDiagnosticsInformationsDossier
    {
        private string referenceDossierField;

        private string gUIDDossierField;

        private DateTime dateCreationField;

        private DossierDeDiagnosticsInformationsDossierCabinetDeDiagnostic cabinetDeDiagnosticField;

        private DossierDeDiagnosticsInformationsDossierDiagnostiqueur diagnostiqueurField;

        private DossierDeDiagnosticsInformationsDossierBienImmobilier bienImmobilierField;

        private DossierDeDiagnosticsInformationsDossierProprietaire proprietaireField;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public DossierDeDiagnosticsInformationsDossier()
        {
        }

        public string ReferenceDossier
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

        public string GUIDDossier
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

        [XmlElement(DataType = "date")]
        public DateTime DateCreation
        {
            [MethodImpl(MethodImplOptions.NoInlining)]
            get
            {
                return default(DateTime);
            }
            [MethodImpl(MethodImplOptions.NoInlining)]
            set
            {
            }
        }

        public DossierDeDiagnosticsInformationsDossierCabinetDeDiagnostic CabinetDeDiagnostic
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

        public DossierDeDiagnosticsInformationsDossierDiagnostiqueur Diagnostiqueur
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

        public DossierDeDiagnosticsInformationsDossierBienImmobilier BienImmobilier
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

        public DossierDeDiagnosticsInformationsDossierProprietaire Proprietaire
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

    [Serializable()]
    [DebuggerStepThrough()]
    [DesignerCategory("code")]
    [GeneratedCode("xsd", "4.0.30319.33440")]
    [XmlType(AnonymousType = true)]
    public class DossierDeDiagnosticsInformationsDossierCabinetDeDiagnostic
    {
        private string nomCommercialField;

        private string raisonSocialeField;

        private string sIRETField;

        [MethodImpl(MethodImplOptions.NoInlining)]
        public DossierDeDiagnosticsInformationsDossierCabinetDeDiagnostic()
        {
        }

        public string NomCommercial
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

        public string RaisonSociale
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

        public string SIRET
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
}
