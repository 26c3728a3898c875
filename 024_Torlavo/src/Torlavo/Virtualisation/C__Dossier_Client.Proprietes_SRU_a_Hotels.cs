using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    internal partial class C__Dossier_Client
    {
        /// <summary>
        /// Collection d'éléments de repérage SRU.
        /// </summary>
        public System.Collections.Generic.List<C_Z_SRU_Reperage> SRU_Reperage { get; set; }

        /// <summary>
        /// Documents annexes associés au diagnostic SRU.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Documents_Annexes> SRU_Annexes { get; set; }

        /// <summary>
        /// Liste des documents du dossier SRU.
        /// </summary>
        public System.Collections.Generic.List<C_Z_SRU_Liste_Documents> SRU_Liste_Documents { get; set; }

        /// <summary>
        /// Éléments non vus lors de la mission SRU.
        /// </summary>
        public System.Collections.Generic.List<C_Z_SRU_non_vu> SRU_Collection_Classe_ElementNonVus { get; set; }

        /// <summary>
        /// Données générales du diagnostic d'assainissement actuellement chargé.
        /// </summary>
        public C_Z_Assainissement_General Assainissement_General { get; set; }

        /// <summary>
        /// Repérage des installations d'assainissement non collectif ou collectif.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Assainissement_Reperage> Assainissement_Reperage_Non_Collectif_Ou_Collectif { get; set; }

        /// <summary>
        /// Repérage des installations d'assainissement autonome.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Assainissement_Reperage_Autonome> Assainissement_Reperage_Autonome { get; set; }

        /// <summary>
        /// Repérage des dispositifs d'assainissement collectif pour eaux usées.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Assainissement_Collectif_EU> Assainissement_Collectif_EU { get; set; }

        /// <summary>
        /// Repérage des dispositifs d'assainissement collectif pour eaux pluviales.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Assainissement_Collectif_EP> Assainissement_Collectif_EP { get; set; }

        /// <summary>
        /// Données générales du diagnostic PTZ actuellement chargé.
        /// </summary>
        public C_Z_PTZ_General PTZ_General { get; set; }

        /// <summary>
        /// Reperage de niveau 1 pour le diagnostic PTZ.
        /// </summary>
        public System.Collections.Generic.List<C_Z_PTZ_Reperage_1> PTZ_Reperage_1 { get; set; }

        /// <summary>
        /// Reperage de niveau 2 pour le diagnostic PTZ.
        /// </summary>
        public System.Collections.Generic.List<C_Z_PTZ_Reperage_2> PTZ_Reperage_2 { get; set; }

        /// <summary>
        /// Reperage de niveau 3 pour le diagnostic PTZ.
        /// </summary>
        public System.Collections.Generic.List<C_Z_PTZ_Reperage_3> PTZ_Reperage_3 { get; set; }

        /// <summary>
        /// Données générales du diagnostic Ascenseur actuellement chargé.
        /// </summary>
        public C_Z_Ascenseur_General Ascenseur_General { get; set; }

        /// <summary>
        /// Reperage des éléments pour le diagnostic Ascenseur.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Ascenseur_Reperage_1> Ascenseur_Reperage { get; set; }

        /// <summary>
        /// Données générales du diagnostic Radon actuellement chargé.
        /// </summary>
        public C_Z_Radon_General Radon_General { get; set; }

        /// <summary>
        /// Reperage des niveaux de bâtiement pour le diagnostic Radon.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Radon_Batiment> Radon_Batiment { get; set; }

        /// <summary>
        /// Reperage des appareils de mesure pour chaque zones pour le diagnostic Radon.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Radon_appareil> Radon_appareil { get; set; }

        /// <summary>
        /// Reperage des zones pour le diagnostic Radon.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Radon_Zone> Radon_Zone { get; set; }

        /// <summary>
        /// Reperage des documents annexes pour le diagnostic Radon.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Documents_Annexes> Radon_Documents_Annexe { get; set; }

        /// <summary>
        /// Données générales du diagnostic Robien actuellement chargé.
        /// </summary>
        public C_Z_Robien_General Robien_General { get; set; }

        /// <summary>
        /// Reperage des différents points à contrôler pour le diagnostic Robien.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Robien_Reperage> Robien_Reperage { get; set; }

        /// <summary>
        /// Première liste pour le diagnostic Robien.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Robien_Listes1> Robien_Liste1 { get; set; }

        /// <summary>
        /// Seconde liste pour le diagnostic Robien.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Robien_Listes2> Robien_Liste2 { get; set; }

        /// <summary>
        /// Données générales du diagnostic moisissures actuellement chargé.
        /// </summary>
        public C_Z_MoldInspection_General MoldInspection_General { get; set; }

        /// <summary>
        /// Appareils utilisés pour la détection
        /// </summary>
        public System.Collections.Generic.List<C_Z_MoldInspection_Appareils> MoldInspection_Appareils { get; set; }

        /// <summary>
        /// Reperage relevé du diagnostic
        /// </summary>
        public System.Collections.Generic.List<C_Z_MoldInspection_Reperage> MoldInspection_Reperage { get; set; }

        /// <summary>
        /// Reperage du détail des zones
        /// </summary>
        public System.Collections.Generic.List<C_Z_MoldInspection_DetailZone> MoldInspection_DetailZone { get; set; }

        /// <summary>
        /// Reperage des documents annexes pour le diagnostic moisissures.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Documents_Annexes> MoldInspection_Documents_Annexe { get; set; }

        /// <summary>
        /// Données générales du diagnostic handicape actuellement chargé.
        /// </summary>
        public C_Z_Exp_Handicape_General Hand_Exp_General { get; set; }

        /// <summary>
        /// Reperage des recommandations dans le diagnostic handicape
        /// </summary>
        public System.Collections.Generic.List<C_Z_Exp_Handicape_Recommandations> Hand_Exp_Reperage_Recommandations { get; set; }

        /// <summary>
        /// Collectes des pièces attendues
        /// </summary>
        public System.Collections.Generic.List<C_Z_Exp_Handicape_Pieces_Toutes> Hand_Exp_Pieces_Toutes { get; set; }

        /// <summary>
        /// Collectes des pièces visitées
        /// </summary>
        public System.Collections.Generic.List<C_Z_Exp_Handicape_Pieces> Hand_Exp_Pieces { get; set; }

        /// <summary>
        /// Collectes des pièces non visitées
        /// </summary>
        public System.Collections.Generic.List<C_Z_Exp_Handicape_Pieces_Non_Visitees> Hand_Exp_Pieces_Non_Visitees { get; set; }

        /// <summary>
        /// Reperage des points de vérifications du diagnostic handicape
        /// </summary>
        public System.Collections.Generic.List<C_Z_Exp_Handicape_Reperage> Hand_Exp_Reperage { get; set; }

        /// <summary>
        /// Reperage des points de vérifications en avancement dans le diagnostic handicape
        /// </summary>
        public System.Collections.Generic.List<C_Z_Exp_Handicape_Reperage_Avancement> Hand_Exp_Reperage_Avancement { get; set; }

        /// <summary>
        /// Reperage des documents annexes pour le diagnostic Exp Handicape.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Exp_Handicape_ADAP_annexes> Hand_Exp_ADAP_Documents_Annexe { get; set; }

        /// <summary>
        /// Reperage des actions programmées pour le diagnostic Exp Handicape.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Exp_Handicape_ADAP_actions> Hand_Exp_ADAP_Actions_Programmees { get; set; }

        /// <summary>
        /// Reperage des demandeurs pour le diagnostic Exp Handicape.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Exp_Handicape_ADAP_Demandeur> Hand_Exp_ADAP_Demandeurs { get; set; }

        /// <summary>
        /// Reperage des établissements pour le diagnostic Exp Handicape.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Exp_Handicape_ADAP_Etablissement> Hand_Exp_ADAP_Etablissements { get; set; }

        /// <summary>
        /// Reperage 15797 bloc 1 pour le diagnostic ADAP.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Exp_Handicape_ADAP_15797_1> Hand_Exp_ADAP_15797_1 { get; set; }

        /// <summary>
        /// Reperage 15797 bloc 2 pour le diagnostic ADAP.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Exp_Handicape_ADAP_15797_2> Hand_Exp_ADAP_15797_2 { get; set; }

        /// <summary>
        /// Type de mission du diagnostic Hotel actuellement chargé.
        /// </summary>
        public C_Z_Hotel_General_Type_Mission Hotel_General_Type_Mission { get; set; }

        /// <summary>
        /// Données générales du diagnostic Hotel H actuellement chargé.
        /// </summary>
        public C_Z_Hotel_H_General Hotel_H_General { get; set; }

        /// <summary>
        /// Reperage des éléments pour le diagnostic Hotel H.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Hotel_Reperage> Hotel_H_Reperage { get; set; }

        /// <summary>
        /// Liste des chambres pour le diagnostic Hotel H.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Hotel_H_Chambre_Liste> Hotel_H_Chambre_Liste { get; set; }

        /// <summary>
        /// Données des chambres pour le diagnostic Hotel H.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Hotel_H_Chambre> Hotel_H_Chambre { get; set; }

        /// <summary>
        /// Données des surfaces pour le diagnostic Hotel H.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Hotel_H_Surfaces> Hotel_H_Surfaces { get; set; }

        /// <summary>
        /// Critères obligatoires non obtenus pour le diagnostic Hotel H.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Hotel_Reperage> Hotel_H_CriteresObligatoires_NonObtenus { get; set; }

        /// <summary>
        /// Critères carte non obtenus pour le diagnostic Hotel H.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Hotel_Reperage> Hotel_H_CriteresCarte_NonObtenus { get; set; }

        /// <summary>
        /// Résultats des critères obligatoires pour le diagnostic Hotel H.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Hotel_H_Resultats_CriteresObligatoires> Hotel_H_Resultats_CriteresObligatoires { get; set; }

        /// <summary>
        /// Résultats des critères carte pour le diagnostic Hotel H.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Hotel_H_Resultats_CriteresCarte> Hotel_H_Resultats_CriteresCarte { get; set; }

        /// <summary>
        /// Données générales du diagnostic Hotel M actuellement chargé.
        /// </summary>
        public C_Z_Hotel_M_General Hotel_M_General { get; set; }

        /// <summary>
        /// Reperage des éléments pour le diagnostic Hotel M.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Hotel_Reperage> Hotel_M_Reperage { get; set; }

        /// <summary>
        /// Données des surfaces pour le diagnostic Hotel M.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Hotel_M_Surfaces> Hotel_M_Surfaces { get; set; }

        /// <summary>
        /// Critères obligatoires non obtenus pour le diagnostic Hotel M.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Hotel_Reperage> Hotel_M_CriteresObligatoires_NonObtenus { get; set; }

        /// <summary>
        /// Critères carte non obtenus pour le diagnostic Hotel M.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Hotel_Reperage> Hotel_M_CriteresCarte_NonObtenus { get; set; }

        /// <summary>
        /// Résultats des critères obligatoires pour le diagnostic Hotel M.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Hotel_M_Resultats_CriteresObligatoires> Hotel_M_Resultats_CriteresObligatoires { get; set; }

        /// <summary>
        /// Résultats des critères carte pour le diagnostic Hotel M.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Hotel_M_Resultats_CriteresCarte> Hotel_M_Resultats_CriteresCarte { get; set; }

        /// <summary>
        /// Données générales du diagnostic Hotel RT actuellement chargé.
        /// </summary>
        public C_Z_Hotel_RT_General Hotel_RT_General { get; set; }

        /// <summary>
        /// Reperage des éléments pour le diagnostic Hotel RT.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Hotel_Reperage> Hotel_RT_Reperage { get; set; }

        /// <summary>
        /// Liste des chambres pour le diagnostic Hotel RT.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Hotel_RT_Chambre_Liste> Hotel_RT_Chambre_Liste { get; set; }

        /// <summary>
        /// Données des chambres pour le diagnostic Hotel RT.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Hotel_RT_Chambre> Hotel_RT_Chambre { get; set; }

        /// <summary>
        /// Données des surfaces pour le diagnostic Hotel RT.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Hotel_RT_Surfaces> Hotel_RT_Surfaces { get; set; }

        /// <summary>
        /// Critères obligatoires non obtenus pour le diagnostic Hotel RT.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Hotel_Reperage> Hotel_RT_CriteresObligatoires_NonObtenus { get; set; }

        /// <summary>
        /// Critères carte non obtenus pour le diagnostic Hotel RT.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Hotel_Reperage> Hotel_RT_CriteresCarte_NonObtenus { get; set; }

        /// <summary>
        /// Résultats des critères obligatoires pour le diagnostic Hotel RT.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Hotel_RT_Resultats_CriteresObligatoires> Hotel_RT_Resultats_CriteresObligatoires { get; set; }

        /// <summary>
        /// Résultats des critères carte pour le diagnostic Hotel RT.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Hotel_RT_Resultats_CriteresCarte> Hotel_RT_Resultats_CriteresCarte { get; set; }

        /// <summary>
        /// Données générales du diagnostic Hotel VRT actuellement chargé.
        /// </summary>
        public C_Z_Hotel_VRT_General Hotel_VRT_General { get; set; }

        /// <summary>
        /// Reperage des éléments pour le diagnostic Hotel VRT.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Hotel_Reperage> Hotel_VRT_Reperage { get; set; }

        /// <summary>
        /// Données des surfaces pour le diagnostic Hotel VRT.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Hotel_VRT_Surfaces> Hotel_VRT_Surfaces { get; set; }

        /// <summary>
        /// Critères obligatoires non obtenus pour le diagnostic Hotel VRT.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Hotel_Reperage> Hotel_VRT_CriteresObligatoires_NonObtenus { get; set; }

        /// <summary>
        /// Critères carte non obtenus pour le diagnostic Hotel VRT.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Hotel_Reperage> Hotel_VRT_CriteresCarte_NonObtenus { get; set; }

        /// <summary>
        /// Résultats des critères obligatoires pour le diagnostic Hotel VRT.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Hotel_VRT_Resultats_CriteresObligatoires> Hotel_VRT_Resultats_CriteresObligatoires { get; set; }

        /// <summary>
        /// Résultats des critères carte pour le diagnostic Hotel VRT.
        /// </summary>
        public System.Collections.Generic.List<C_Z_Hotel_VRT_Resultats_CriteresCarte> Hotel_VRT_Resultats_CriteresCarte { get; set; }
    }
}
