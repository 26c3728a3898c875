/*
 * Declares the client dossier's storage for inspection data, grouped by theme: SRU, sanitation,
 * PTZ, elevator, radon, Robien, mold inspection, disability access and four hotel groups. Most
 * themes pair one General object with several lists of detail rows; SRU has lists only. Every
 * member is a public auto-property with no initializer, so each starts null and callers must
 * assign an instance before reading or adding items. This part holds no behaviour, so the
 * properties can be assigned in any order.
 */
using System.Collections.Generic;
using System.Windows.Forms;



namespace Torlavo.Virtualisation
{
    public partial class C__Dossier_Client
    {
        /// <summary>
        /// The SRU group has no General object, unlike the groups that follow; its four lists stand
        /// alone.
        /// </summary>
        public List<C_Z_SRU_Reperage> SRU_Reperage { get; set; }
        /// <summary>
        /// C_Z_Documents_Annexes is also the element type of Radon_Documents_Annexe and
        /// MoldInspection_Documents_Annexe, so the same items fit any of the three lists; if one
        /// List instance is assigned to two of them, changes through one show in the other.
        /// </summary>
        public List<C_Z_Documents_Annexes> SRU_Annexes { get; set; }
        public List<C_Z_SRU_Liste_Documents> SRU_Liste_Documents { get; set; }
        public List<C_Z_SRU_non_vu> SRU_Collection_Classe_ElementNonVus { get; set; }

        /// <summary>
        /// Sanitation pairs one General object with four lists, each with its own element type.
        /// </summary>
        public C_Z_Assainissement_General Assainissement_General { get; set; }
        public List<C_Z_Assainissement_Reperage> Assainissement_Reperage_Non_Collectif_Ou_Collectif { get; set; }
        public List<C_Z_Assainissement_Reperage_Autonome> Assainissement_Reperage_Autonome { get; set; }
        public List<C_Z_Assainissement_Collectif_EU> Assainissement_Collectif_EU { get; set; }
        public List<C_Z_Assainissement_Collectif_EP> Assainissement_Collectif_EP { get; set; }

        /// <summary>
        /// The three PTZ lists use three distinct element types, so rows cannot be moved between
        /// them without conversion.
        /// </summary>
        public C_Z_PTZ_General PTZ_General { get; set; }
        public List<C_Z_PTZ_Reperage_1> PTZ_Reperage_1 { get; set; }
        public List<C_Z_PTZ_Reperage_2> PTZ_Reperage_2 { get; set; }
        public List<C_Z_PTZ_Reperage_3> PTZ_Reperage_3 { get; set; }

        /// <summary>
        /// Only one list of detail rows hangs off the elevator General object.
        /// </summary>
        public C_Z_Ascenseur_General Ascenseur_General { get; set; }
        public List<C_Z_Ascenseur_Reperage_1> Ascenseur_Reperage { get; set; }

        /// <summary>
        /// Radon keeps four lists besides its General object, the last one reusing the shared annex
        /// type.
        /// </summary>
        public C_Z_Radon_General Radon_General { get; set; }
        public List<C_Z_Radon_Batiment> Radon_Batiment { get; set; }
        public List<C_Z_Radon_appareil> Radon_appareil { get; set; }
        public List<C_Z_Radon_Zone> Radon_Zone { get; set; }
        public List<C_Z_Documents_Annexes> Radon_Documents_Annexe { get; set; }

        public C_Z_Robien_General Robien_General { get; set; }
        public List<C_Z_Robien_Reperage> Robien_Reperage { get; set; }
        public List<C_Z_Robien_Listes1> Robien_Liste1 { get; set; }
        public List<C_Z_Robien_Listes2> Robien_Liste2 { get; set; }

        /// <summary>
        /// Mold inspection has the same layout as radon: a General object, a device list, two
        /// further lists and an annex list of the shared type.
        /// </summary>
        public C_Z_MoldInspection_General MoldInspection_General { get; set; }
        public List<C_Z_MoldInspection_Appareils> MoldInspection_Appareils { get; set; }
        public List<C_Z_MoldInspection_Reperage> MoldInspection_Reperage { get; set; }
        public List<C_Z_MoldInspection_DetailZone> MoldInspection_DetailZone { get; set; }
        public List<C_Z_Documents_Annexes> MoldInspection_Documents_Annexe { get; set; }

        /// <summary>
        /// Disability access has one General object followed by two runs of lists, the second run
        /// prefixed ADAP.
        /// </summary>
        public C_Z_Exp_Handicape_General Hand_Exp_General { get; set; }

        public List<C_Z_Exp_Handicape_Recommandations> Hand_Exp_Reperage_Recommandations { get; set; }
        public List<C_Z_Exp_Handicape_Pieces_Toutes> Hand_Exp_Pieces_Toutes { get; set; }
        public List<C_Z_Exp_Handicape_Pieces> Hand_Exp_Pieces { get; set; }
        public List<C_Z_Exp_Handicape_Pieces_Non_Visitees> Hand_Exp_Pieces_Non_Visitees { get; set; }
        public List<C_Z_Exp_Handicape_Reperage> Hand_Exp_Reperage { get; set; }
        public List<C_Z_Exp_Handicape_Reperage_Avancement> Hand_Exp_Reperage_Avancement { get; set; }

        /// <summary>
        /// Unlike SRU, radon and mold inspection, this annex list has its own ADAP element type
        /// rather than C_Z_Documents_Annexes.
        /// </summary>
        public List<C_Z_Exp_Handicape_ADAP_annexes> Hand_Exp_ADAP_Documents_Annexe { get; set; }
        public List<C_Z_Exp_Handicape_ADAP_actions> Hand_Exp_ADAP_Actions_Programmees { get; set; }
        public List<C_Z_Exp_Handicape_ADAP_Demandeur> Hand_Exp_ADAP_Demandeurs { get; set; }
        public List<C_Z_Exp_Handicape_ADAP_Etablissement> Hand_Exp_ADAP_Etablissements { get; set; }
        public List<C_Z_Exp_Handicape_ADAP_15797_1> Hand_Exp_ADAP_15797_1 { get; set; }
        public List<C_Z_Exp_Handicape_ADAP_15797_2> Hand_Exp_ADAP_15797_2 { get; set; }

        /// <summary>
        /// This single object stands apart from the four hotel groups below, each of which has its
        /// own General object.
        /// </summary>
        public C_Z_Hotel_General_Type_Mission Hotel_General_Type_Mission { get; set; }

        public C_Z_Hotel_H_General Hotel_H_General { get; set; }
        public List<C_Z_Hotel_Reperage> Hotel_H_Reperage { get; set; }
        public List<C_Z_Hotel_H_Chambre_Liste> Hotel_H_Chambre_Liste { get; set; }
        public List<C_Z_Hotel_H_Chambre> Hotel_H_Chambre { get; set; }
        public List<C_Z_Hotel_H_Surfaces> Hotel_H_Surfaces { get; set; }

        /// <summary>
        /// These two lists share the element type C_Z_Hotel_Reperage with Hotel_H_Reperage, so an
        /// item can be copied from the reperage list into either one without conversion.
        /// </summary>
        public List<C_Z_Hotel_Reperage> Hotel_H_CriteresObligatoires_NonObtenus { get; set; }
        public List<C_Z_Hotel_Reperage> Hotel_H_CriteresCarte_NonObtenus { get; set; }

        /// <summary>
        /// The result lists, unlike the not-obtained lists, use element types specific to this
        /// hotel group.
        /// </summary>
        public List<C_Z_Hotel_H_Resultats_CriteresObligatoires> Hotel_H_Resultats_CriteresObligatoires { get; set; }
        public List<C_Z_Hotel_H_Resultats_CriteresCarte> Hotel_H_Resultats_CriteresCarte { get; set; }

        /// <summary>
        /// The M group has the same layout as H but without the two Chambre lists.
        /// </summary>
        public C_Z_Hotel_M_General Hotel_M_General { get; set; }
        public List<C_Z_Hotel_Reperage> Hotel_M_Reperage { get; set; }
        public List<C_Z_Hotel_M_Surfaces> Hotel_M_Surfaces { get; set; }

        public List<C_Z_Hotel_Reperage> Hotel_M_CriteresObligatoires_NonObtenus { get; set; }
        public List<C_Z_Hotel_Reperage> Hotel_M_CriteresCarte_NonObtenus { get; set; }

        public List<C_Z_Hotel_M_Resultats_CriteresObligatoires> Hotel_M_Resultats_CriteresObligatoires { get; set; }
        public List<C_Z_Hotel_M_Resultats_CriteresCarte> Hotel_M_Resultats_CriteresCarte { get; set; }

        /// <summary>
        /// The RT group repeats the H layout, Chambre lists included.
        /// </summary>
        public C_Z_Hotel_RT_General Hotel_RT_General { get; set; }
        public List<C_Z_Hotel_Reperage> Hotel_RT_Reperage { get; set; }
        public List<C_Z_Hotel_RT_Chambre_Liste> Hotel_RT_Chambre_Liste { get; set; }
        public List<C_Z_Hotel_RT_Chambre> Hotel_RT_Chambre { get; set; }
        public List<C_Z_Hotel_RT_Surfaces> Hotel_RT_Surfaces { get; set; }

        public List<C_Z_Hotel_Reperage> Hotel_RT_CriteresObligatoires_NonObtenus { get; set; }
        public List<C_Z_Hotel_Reperage> Hotel_RT_CriteresCarte_NonObtenus { get; set; }

        public List<C_Z_Hotel_RT_Resultats_CriteresObligatoires> Hotel_RT_Resultats_CriteresObligatoires { get; set; }
        public List<C_Z_Hotel_RT_Resultats_CriteresCarte> Hotel_RT_Resultats_CriteresCarte { get; set; }

        /// <summary>
        /// The VRT group repeats the M layout, with no Chambre lists.
        /// </summary>
        public C_Z_Hotel_VRT_General Hotel_VRT_General { get; set; }
        public List<C_Z_Hotel_Reperage> Hotel_VRT_Reperage { get; set; }
        public List<C_Z_Hotel_VRT_Surfaces> Hotel_VRT_Surfaces { get; set; }

        public List<C_Z_Hotel_Reperage> Hotel_VRT_CriteresObligatoires_NonObtenus { get; set; }
        public List<C_Z_Hotel_Reperage> Hotel_VRT_CriteresCarte_NonObtenus { get; set; }

        public List<C_Z_Hotel_VRT_Resultats_CriteresObligatoires> Hotel_VRT_Resultats_CriteresObligatoires { get; set; }
        public List<C_Z_Hotel_VRT_Resultats_CriteresCarte> Hotel_VRT_Resultats_CriteresCarte { get; set; }
    }
}
