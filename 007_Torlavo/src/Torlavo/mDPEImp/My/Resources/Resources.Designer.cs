namespace Torlavo.mDPEImp.My.Resources
{
    /// <summary>
    ///   Une classe de ressource fortement typée destinée, entre autres choses, à la consultation des chaînes localisées.
    /// </summary>
    // Cette classe a été générée automatiquement par la classe StronglyTypedResourceBuilder
    // à l'aide d'un outil, tel que ResGen ou Visual Studio.
    // Pour ajouter ou supprimer un membre, modifiez votre fichier .ResX, puis réexécutez ResGen
    // avec l'option /str ou régénérez votre projet VS.
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [global::Microsoft.VisualBasic.HideModuleNameAttribute()]
    public static class Resources
    {

        private static global::System.Resources.ResourceManager resourceMan;

        private static global::System.Globalization.CultureInfo resourceCulture;

        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public static global::System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if (resourceMan == null)
                    resourceMan = new global::System.Resources.ResourceManager("Torlavo.mDPEImp.My.Resources.Resources", typeof(Resources).Assembly);
                return resourceMan;
            }
        }

        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public static global::System.Globalization.CultureInfo Culture
        {
            get
            {
                return default(global::System.Globalization.CultureInfo);
            }
            set
            {
            }
        }

        public static global::System.Drawing.Bitmap appartement_dpe_2013
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap Deperdition_1
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap Deperdition_2
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_etiquette_deperdition_maison
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_etiquette_energie_A
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_etiquette_energie_B
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_etiquette_energie_C
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_etiquette_energie_D
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_etiquette_energie_E
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_etiquette_energie_F
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_etiquette_energie_G
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_etiquette_GES_A
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_etiquette_GES_B
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_etiquette_GES_C
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_etiquette_GES_D
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_etiquette_GES_E
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_etiquette_GES_F
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_etiquette_GES_G
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_etiquette_reco_vide
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_etiquette_reco_vide_nb
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_Hab_Resume_A
        {
            get
            {
                return (global::System.Drawing.Bitmap)ResourceManager.GetObject("DPE_2020_Hab_Resume_A", resourceCulture);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_Hab_Resume_B
        {
            get
            {
                return (global::System.Drawing.Bitmap)ResourceManager.GetObject("DPE_2020_Hab_Resume_B", resourceCulture);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_Hab_Resume_C
        {
            get
            {
                return (global::System.Drawing.Bitmap)ResourceManager.GetObject("DPE_2020_Hab_Resume_C", resourceCulture);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_Hab_Resume_Crt_A
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_Hab_Resume_Crt_B
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_Hab_Resume_Crt_C
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_Hab_Resume_Crt_D
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_Hab_Resume_Crt_E
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_Hab_Resume_Crt_F
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_Hab_Resume_Crt_G
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_Hab_Resume_D
        {
            get
            {
                return (global::System.Drawing.Bitmap)ResourceManager.GetObject("DPE_2020_Hab_Resume_D", resourceCulture);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_Hab_Resume_E
        {
            get
            {
                return (global::System.Drawing.Bitmap)ResourceManager.GetObject("DPE_2020_Hab_Resume_E", resourceCulture);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_Hab_Resume_F
        {
            get
            {
                return (global::System.Drawing.Bitmap)ResourceManager.GetObject("DPE_2020_Hab_Resume_F", resourceCulture);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_Hab_Resume_G
        {
            get
            {
                return (global::System.Drawing.Bitmap)ResourceManager.GetObject("DPE_2020_Hab_Resume_G", resourceCulture);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_Hab_Resume_Lng_A
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_Hab_Resume_Lng_B
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_Hab_Resume_Lng_C
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_Hab_Resume_Lng_D
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_Hab_Resume_Lng_E
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_Hab_Resume_Lng_F
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_Hab_Resume_Lng_G
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_Hab_Resume_Lng_Link
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_Hab_Resume_Lng_Link_parcourt
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_Main
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE_2020_Main_neuf
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Confort_ete_bon
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Confort_ete_bon_simple
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Confort_ete_inertie_oui
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Confort_ete_insuffisant
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Confort_ete_insuffisant_simple
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Confort_ete_moyen
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Confort_ete_moyen_simple
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Confort_ete_NC
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Confort_ete_NC_batiment
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Confort_ete_NC_simple
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Confort_ete_toit_non
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Confort_ete_toit_oui
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Confort_ete_traversant_oui
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Confort_ete_ventilateur_oui
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Confort_ete_volets_non
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Confort_ete_volets_oui
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_ENR_bois_non
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_ENR_bois_oui
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_ENR_cogeneration_oui
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_ENR_eolien_oui
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_ENR_geothermie_non
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_ENR_geothermie_oui
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_ENR_PAC_non
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_ENR_PAC_oui
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_ENR_photovoltaique_non
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_ENR_photovoltaique_oui
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_ENR_rsu_vertueux_non
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_ENR_rsu_vertueux_oui
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_ENR_solaire_non
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_ENR_solaire_oui
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_ENR_thermodynamique_non
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_ENR_thermodynamique_oui
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Icone_Energie_bois
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Icone_Energie_bois_short
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Icone_Energie_butane
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Icone_Energie_butane_short
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Icone_Energie_charbon
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Icone_Energie_charbon_short
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Icone_Energie_electricite
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Icone_Energie_electricite_short
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Icone_Energie_fioul
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Icone_Energie_fioul_short
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Icone_Energie_gaz_naturel
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Icone_Energie_gaz_naturel_short
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Icone_Energie_rsu
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Icone_Energie_rsu_short
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Isolation_bonne
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Isolation_insuffisante
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Isolation_moyenne
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Isolation_NC
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Isolation_tres_bonne
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Justif_api
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Justif_defaut
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Justif_estime
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Justif_fourni
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Justif_observe
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Performance_bonne
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Performance_insuffisante
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Performance_moyenne
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Performance_tres_bonne
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Reco_etiquette_energie
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Reco_etiquette_GES
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Reco_Gestion_1
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Reco_Gestion_10
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Reco_Gestion_11
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Reco_Gestion_12
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Reco_Gestion_13
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Reco_Gestion_14
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Reco_Gestion_15
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Reco_Gestion_16
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Reco_Gestion_2
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Reco_Gestion_3
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Reco_Gestion_4
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Reco_Gestion_5
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Reco_Gestion_6
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Reco_Gestion_7
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Reco_Gestion_8
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Reco_Gestion_9
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Travaux_chauffage
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Travaux_ECS
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Travaux_menuiseries
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Travaux_murs
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Travaux_plafond
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Travaux_plancher
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Travaux_ventilation
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Type_Chauffage
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Type_climatisation
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Type_eclairage
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Type_ecs
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_Type_ventilation
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_ubat_inf_ubatbase
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_ventilation_bonne
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_ventilation_bonne_batiment
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_ventilation_mauvaise
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_warning_blanc
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_warning_noir
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_warning_orange
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap DPE2020_warning_rose
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap Etiquette_CO2
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap Etiquette_CO2_autres
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap Etiquette_Energie
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap Etiquette_Energie_autres
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap Etiquette_FLECHE1
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap Etiquette_FLECHE1_autres
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap Etiquette_FLECHE1_grise
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap Etiquette_FLECHE1_grise_autres
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap Etiquette_FLECHE1_grise2
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap Immeuble_dpe_2013
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap maison_dpe_2013
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap Z_Etoile
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }

        public static global::System.Drawing.Bitmap Z_Sablier
        {
            get
            {
                return default(global::System.Drawing.Bitmap);
            }
        }
    }
}
