namespace Torlavo.Virtualisation.My.Resources {
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Drawing;
    using System.Runtime.CompilerServices;
    using Microsoft.VisualBasic.CompilerServices;
    
    
    /// <summary>
    ///   Une classe de ressource fortement typée destinée, entre autres, à la consultation des chaînes localisées.
    /// </summary>
    // Cette classe a été générée automatiquement par la classe StronglyTypedResourceBuilder
    // à l'aide d'un outil, tel que ResGen ou Visual Studio.
    // Pour ajouter ou supprimer un membre, modifiez votre fichier .ResX, puis réexécutez ResGen
    // avec l'option /str ou régénérez votre projet VS.
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [global::Microsoft.VisualBasic.HideModuleNameAttribute()]
    [global::Microsoft.VisualBasic.CompilerServices.StandardModuleAttribute()]
    public sealed class Resources {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        public static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("Torlavo.Virtualisation.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        public static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        public static global::System.Drawing.Bitmap cancel {
            get {
                object obj = ResourceManager.GetObject("cancel", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        public static global::System.Drawing.Bitmap Checked {
            get {
                object obj = ResourceManager.GetObject("Checked", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        public static global::System.Drawing.Bitmap email {
            get {
                object obj = ResourceManager.GetObject("email", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap Module_Vide {
            get {
                object obj = ResourceManager.GetObject("Module_Vide", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap notvisible {
            get {
                object obj = ResourceManager.GetObject("notvisible", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        // The mark of a module of the additional missions' list: a blank placeholder picture.
        public static global::System.Drawing.Bitmap Valide {
            get {
                return new global::System.Drawing.Bitmap(16, 16);
            }
        }

        public static global::System.Drawing.Bitmap Parametres {
            get {
                object obj = ResourceManager.GetObject("Parametres", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Amiante {
            get {
                object obj = ResourceManager.GetObject("picto_Amiante", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Amiante_APTVX {
            get {
                object obj = ResourceManager.GetObject("picto_Amiante_APTVX", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Amiante_APTVX_c {
            get {
                object obj = ResourceManager.GetObject("picto_Amiante_APTVX_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Amiante_APTVX_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_Amiante_APTVX_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Amiante_APTVX_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_Amiante_APTVX_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Amiante_AvTVX {
            get {
                object obj = ResourceManager.GetObject("picto_Amiante_AvTVX", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Amiante_AvTVX_c {
            get {
                object obj = ResourceManager.GetObject("picto_Amiante_AvTVX_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Amiante_AvTVX_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_Amiante_AvTVX_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Amiante_AvTVX_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_Amiante_AvTVX_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Amiante_c {
            get {
                object obj = ResourceManager.GetObject("picto_Amiante_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Amiante_CtrlP {
            get {
                object obj = ResourceManager.GetObject("picto_Amiante_CtrlP", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Amiante_CtrlP_c {
            get {
                object obj = ResourceManager.GetObject("picto_Amiante_CtrlP_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Amiante_CtrlP_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_Amiante_CtrlP_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Amiante_CtrlP_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_Amiante_CtrlP_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Amiante_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_Amiante_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Amiante_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_Amiante_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Amiante_Emp {
            get {
                object obj = ResourceManager.GetObject("picto_Amiante_Emp", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Amiante_Emp_c {
            get {
                object obj = ResourceManager.GetObject("picto_Amiante_Emp_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Amiante_Emp_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_Amiante_Emp_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Amiante_Emp_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_Amiante_Emp_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_amiante_HAP {
            get {
                object obj = ResourceManager.GetObject("picto_amiante_HAP", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_amiante_HAP_c {
            get {
                object obj = ResourceManager.GetObject("picto_amiante_HAP_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_amiante_HAP_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_amiante_HAP_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_amiante_HAP_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_amiante_HAP_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Ascenseur {
            get {
                object obj = ResourceManager.GetObject("picto_Ascenseur", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Ascenseur_c {
            get {
                object obj = ResourceManager.GetObject("picto_Ascenseur_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Ascenseur_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_Ascenseur_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Ascenseur_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_Ascenseur_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Assainissement {
            get {
                object obj = ResourceManager.GetObject("picto_Assainissement", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Assainissement_c {
            get {
                object obj = ResourceManager.GetObject("picto_Assainissement_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Assainissement_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_Assainissement_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Assainissement_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_Assainissement_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Carrez {
            get {
                object obj = ResourceManager.GetObject("picto_Carrez", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Carrez_c {
            get {
                object obj = ResourceManager.GetObject("picto_Carrez_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Carrez_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_Carrez_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Carrez_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_Carrez_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Carrez_us {
            get {
                object obj = ResourceManager.GetObject("picto_Carrez_us", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Carrez_us_c {
            get {
                object obj = ResourceManager.GetObject("picto_Carrez_us_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Carrez_us_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_Carrez_us_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Carrez_us_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_Carrez_us_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_CertifHabilitabilite {
            get {
                object obj = ResourceManager.GetObject("picto_CertifHabilitabilite", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_CertifHabilitabilite_c {
            get {
                object obj = ResourceManager.GetObject("picto_CertifHabilitabilite_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_CertifHabilitabilite_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_CertifHabilitabilite_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_CertifHabilitabilite_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_CertifHabilitabilite_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_clim {
            get {
                object obj = ResourceManager.GetObject("picto_clim", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_clim_c {
            get {
                object obj = ResourceManager.GetObject("picto_clim_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_clim_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_clim_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_clim_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_clim_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_contact {
            get {
                object obj = ResourceManager.GetObject("picto_contact", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_controlelec {
            get {
                object obj = ResourceManager.GetObject("picto_controlelec", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_controlelec_c {
            get {
                object obj = ResourceManager.GetObject("picto_controlelec_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_controlelec_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_controlelec_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_controlelec_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_controlelec_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_controlgaz {
            get {
                object obj = ResourceManager.GetObject("picto_controlgaz", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_controlgaz_c {
            get {
                object obj = ResourceManager.GetObject("picto_controlgaz_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_controlgaz_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_controlgaz_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_controlgaz_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_controlgaz_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_controlhandicape {
            get {
                object obj = ResourceManager.GetObject("picto_controlhandicape", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_controlhandicape_c {
            get {
                object obj = ResourceManager.GetObject("picto_controlhandicape_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_controlhandicape_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_controlhandicape_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_controlhandicape_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_controlhandicape_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_CREP {
            get {
                object obj = ResourceManager.GetObject("picto_CREP", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_CREP_APTVX {
            get {
                object obj = ResourceManager.GetObject("picto_CREP_APTVX", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_CREP_APTVX_c {
            get {
                object obj = ResourceManager.GetObject("picto_CREP_APTVX_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_CREP_APTVX_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_CREP_APTVX_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_CREP_APTVX_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_CREP_APTVX_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_CREP_c {
            get {
                object obj = ResourceManager.GetObject("picto_CREP_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_CREP_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_CREP_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_CREP_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_CREP_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Dechet {
            get {
                object obj = ResourceManager.GetObject("picto_Dechet", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Dechet_c {
            get {
                object obj = ResourceManager.GetObject("picto_Dechet_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Dechet_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_Dechet_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Dechet_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_Dechet_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap Picto_decription {
            get {
                object obj = ResourceManager.GetObject("Picto_decription", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Dpe {
            get {
                object obj = ResourceManager.GetObject("picto_Dpe", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_DPE_c {
            get {
                object obj = ResourceManager.GetObject("picto_DPE_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_DPE_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_DPE_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Dpe_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_Dpe_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Dpe_Eval {
            get {
                object obj = ResourceManager.GetObject("picto_Dpe_Eval", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Dpe_Eval_c {
            get {
                object obj = ResourceManager.GetObject("picto_Dpe_Eval_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Dpe_Eval_data {
            get {
                object obj = ResourceManager.GetObject("picto_Dpe_Eval_data", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Dpe_Eval_data_c {
            get {
                object obj = ResourceManager.GetObject("picto_Dpe_Eval_data_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Dpe_Eval_data_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_Dpe_Eval_data_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Dpe_Eval_data_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_Dpe_Eval_data_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Dpe_Eval_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_Dpe_Eval_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Dpe_Eval_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_Dpe_Eval_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_DPE_G {
            get {
                object obj = ResourceManager.GetObject("picto_DPE_G", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_DPE_G_c {
            get {
                object obj = ResourceManager.GetObject("picto_DPE_G_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_DPE_G_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_DPE_G_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_DPE_G_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_DPE_G_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Dpe2020 {
            get {
                object obj = ResourceManager.GetObject("picto_Dpe2020", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_DPE2020_c {
            get {
                object obj = ResourceManager.GetObject("picto_DPE2020_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_DPE2020_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_DPE2020_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Dpe2020_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_Dpe2020_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Dpe2020_Eval {
            get {
                object obj = ResourceManager.GetObject("picto_Dpe2020_Eval", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_DPE2020_Eval_c {
            get {
                object obj = ResourceManager.GetObject("picto_DPE2020_Eval_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_DPE2020_Eval_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_DPE2020_Eval_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Dpe2020_Eval_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_Dpe2020_Eval_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_DPN {
            get {
                object obj = ResourceManager.GetObject("picto_DPN", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_DPN_c {
            get {
                object obj = ResourceManager.GetObject("picto_DPN_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_DPN_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_DPN_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_DPN_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_DPN_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_EDL {
            get {
                object obj = ResourceManager.GetObject("picto_EDL", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_EDL_c {
            get {
                object obj = ResourceManager.GetObject("picto_EDL_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_EDL_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_EDL_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_EDL_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_EDL_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Electricite {
            get {
                object obj = ResourceManager.GetObject("picto_Electricite", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Electricite_c {
            get {
                object obj = ResourceManager.GetObject("picto_Electricite_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Electricite_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_Electricite_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Electricite_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_Electricite_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_ERNT {
            get {
                object obj = ResourceManager.GetObject("picto_ERNT", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_ERNT_c {
            get {
                object obj = ResourceManager.GetObject("picto_ERNT_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_ERNT_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_ERNT_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_ERNT_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_ERNT_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Gaz {
            get {
                object obj = ResourceManager.GetObject("picto_Gaz", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Gaz_c {
            get {
                object obj = ResourceManager.GetObject("picto_Gaz_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Gaz_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_Gaz_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        public static global::System.Drawing.Bitmap picto_Gaz_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_Gaz_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        public static global::System.Drawing.Bitmap picto_Generalite {
            get {
                object obj = ResourceManager.GetObject("picto_Generalite", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        public static global::System.Drawing.Bitmap picto_handicape {
            get {
                object obj = ResourceManager.GetObject("picto_handicape", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        public static global::System.Drawing.Bitmap picto_handicape_c {
            get {
                object obj = ResourceManager.GetObject("picto_handicape_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_handicape_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_handicape_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_handicape_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_handicape_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_HomeIspec {
            get {
                object obj = ResourceManager.GetObject("picto_HomeIspec", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_HomeIspec_4PT {
            get {
                object obj = ResourceManager.GetObject("picto_HomeIspec_4PT", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        public static global::System.Drawing.Bitmap picto_HomeIspec_4PT_c {
            get {
                object obj = ResourceManager.GetObject("picto_HomeIspec_4PT_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        public static global::System.Drawing.Bitmap picto_HomeIspec_4PT_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_HomeIspec_4PT_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        public static global::System.Drawing.Bitmap picto_HomeIspec_4PT_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_HomeIspec_4PT_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_HomeIspec_c {
            get {
                object obj = ResourceManager.GetObject("picto_HomeIspec_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_HomeIspec_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_HomeIspec_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_HomeIspec_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_HomeIspec_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_HomeIspec_WD {
            get {
                object obj = ResourceManager.GetObject("picto_HomeIspec_WD", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_HomeIspec_WD_c {
            get {
                object obj = ResourceManager.GetObject("picto_HomeIspec_WD_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_HomeIspec_WD_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_HomeIspec_WD_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_HomeIspec_WD_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_HomeIspec_WD_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_hotel {
            get {
                object obj = ResourceManager.GetObject("picto_hotel", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_hotel_c {
            get {
                object obj = ResourceManager.GetObject("picto_hotel_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_hotel_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_hotel_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_hotel_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_hotel_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_hotelC {
            get {
                object obj = ResourceManager.GetObject("picto_hotelC", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_hotelC_c {
            get {
                object obj = ResourceManager.GetObject("picto_hotelC_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_hotelC_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_hotelC_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_hotelC_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_hotelC_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_hotelM {
            get {
                object obj = ResourceManager.GetObject("picto_hotelM", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_hotelM_c {
            get {
                object obj = ResourceManager.GetObject("picto_hotelM_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_hotelM_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_hotelM_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_hotelM_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_hotelM_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_hotelRL {
            get {
                object obj = ResourceManager.GetObject("picto_hotelRL", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_hotelRL_c {
            get {
                object obj = ResourceManager.GetObject("picto_hotelRL_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_hotelRL_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_hotelRL_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_hotelRL_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_hotelRL_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_hotelRT {
            get {
                object obj = ResourceManager.GetObject("picto_hotelRT", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_hotelRT_c {
            get {
                object obj = ResourceManager.GetObject("picto_hotelRT_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_hotelRT_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_hotelRT_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_hotelRT_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_hotelRT_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_hotelVRT {
            get {
                object obj = ResourceManager.GetObject("picto_hotelVRT", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_hotelVRT_c {
            get {
                object obj = ResourceManager.GetObject("picto_hotelVRT_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_hotelVRT_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_hotelVRT_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_hotelVRT_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_hotelVRT_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_hotelVV {
            get {
                object obj = ResourceManager.GetObject("picto_hotelVV", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_hotelVV_c {
            get {
                object obj = ResourceManager.GetObject("picto_hotelVV_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_hotelVV_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_hotelVV_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_hotelVV_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_hotelVV_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Incendie {
            get {
                object obj = ResourceManager.GetObject("picto_Incendie", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Incendie_c {
            get {
                object obj = ResourceManager.GetObject("picto_Incendie_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Incendie_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_Incendie_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Incendie_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_Incendie_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Infiltro {
            get {
                object obj = ResourceManager.GetObject("picto_Infiltro", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Infiltro_c {
            get {
                object obj = ResourceManager.GetObject("picto_Infiltro_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Infiltro_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_Infiltro_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Infiltro_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_Infiltro_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_levage {
            get {
                object obj = ResourceManager.GetObject("picto_levage", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_levage_c {
            get {
                object obj = ResourceManager.GetObject("picto_levage_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_levage_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_levage_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_levage_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_levage_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_logementdecent {
            get {
                object obj = ResourceManager.GetObject("picto_logementdecent", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_logementdecent_c {
            get {
                object obj = ResourceManager.GetObject("picto_logementdecent_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_logementdecent_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_logementdecent_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_logementdecent_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_logementdecent_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_MdlInterne {
            get {
                object obj = ResourceManager.GetObject("picto_MdlInterne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_MdlInterne_c {
            get {
                object obj = ResourceManager.GetObject("picto_MdlInterne_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_MdlInterne_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_MdlInterne_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_MdlInterne_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_MdlInterne_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Mold {
            get {
                object obj = ResourceManager.GetObject("picto_Mold", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Mold_c {
            get {
                object obj = ResourceManager.GetObject("picto_Mold_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Mold_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_Mold_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Mold_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_Mold_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_PbEau {
            get {
                object obj = ResourceManager.GetObject("picto_PbEau", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_PbEau_c {
            get {
                object obj = ResourceManager.GetObject("picto_PbEau_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_PbEau_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_PbEau_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_PbEau_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_PbEau_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_photos {
            get {
                object obj = ResourceManager.GetObject("picto_photos", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Piscine {
            get {
                object obj = ResourceManager.GetObject("picto_Piscine", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Piscine_c {
            get {
                object obj = ResourceManager.GetObject("picto_Piscine_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Piscine_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_Piscine_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Piscine_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_Piscine_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        public static global::System.Drawing.Bitmap picto_Plan {
            get {
                object obj = ResourceManager.GetObject("picto_Plan", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_PTZ {
            get {
                object obj = ResourceManager.GetObject("picto_PTZ", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_PTZ_c {
            get {
                object obj = ResourceManager.GetObject("picto_PTZ_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_PTZ_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_PTZ_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_PTZ_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_PTZ_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Radon {
            get {
                object obj = ResourceManager.GetObject("picto_Radon", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Radon_c {
            get {
                object obj = ResourceManager.GetObject("picto_Radon_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Radon_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_Radon_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Radon_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_Radon_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_risquespro {
            get {
                object obj = ResourceManager.GetObject("picto_risquespro", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_risquespro_c {
            get {
                object obj = ResourceManager.GetObject("picto_risquespro_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_risquespro_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_risquespro_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_risquespro_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_risquespro_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_PPPT {
            get {
                object obj = ResourceManager.GetObject("picto_PPPT", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_PPPT_c {
            get {
                object obj = ResourceManager.GetObject("picto_PPPT_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_PPPT_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_PPPT_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_PPPT_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_PPPT_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_SRU {
            get {
                object obj = ResourceManager.GetObject("picto_SRU", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_SRU_c {
            get {
                object obj = ResourceManager.GetObject("picto_SRU_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_SRU_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_SRU_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_SRU_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_SRU_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_tantiemes {
            get {
                object obj = ResourceManager.GetObject("picto_tantiemes", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_tantiemes_c {
            get {
                object obj = ResourceManager.GetObject("picto_tantiemes_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_tantiemes_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_tantiemes_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_tantiemes_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_tantiemes_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Termites {
            get {
                object obj = ResourceManager.GetObject("picto_Termites", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Termites_c {
            get {
                object obj = ResourceManager.GetObject("picto_Termites_c", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Termites_DEMO {
            get {
                object obj = ResourceManager.GetObject("picto_Termites_DEMO", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap picto_Termites_DEMO_non_selectionne {
            get {
                object obj = ResourceManager.GetObject("picto_Termites_DEMO_non_selectionne", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
        
        public static global::System.Drawing.Bitmap question {
            get {
                object obj = ResourceManager.GetObject("question", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        public static global::System.Drawing.Bitmap supression18x18 {
            get {
                object obj = ResourceManager.GetObject("supression18x18", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }

        public static global::System.Drawing.Bitmap Unchecked {
            get {
                object obj = ResourceManager.GetObject("Unchecked", resourceCulture);
                return ((global::System.Drawing.Bitmap)(obj));
            }
        }
    }
}
