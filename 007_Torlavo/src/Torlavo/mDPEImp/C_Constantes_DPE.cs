/*
 * Holds the fixed string labels used to tag DPE component kinds, energy types, wood types and LPG
 * types, grouped as public static fields on nested classes. Three outer arrays gather subsets of
 * these labels, in a set order, for code that walks the usual energies, wood fuels or LPG kinds.
 * Callers compare against the string values, so the stored text, not the field name, is what must
 * match.
 */
namespace Torlavo.mDPEImp
{
    //Classe servant à espacer la gestion des valeurs 'String' des objets 
    public class C_Constantes_DPE
    {
        #region composants et energies        

        //sous-classe de [C_Constantes_DPE] : définition du type de composant
        public class C_Composants_DPE_Elements
        {
            /// <summary>
            /// Each value is the field name as written, except Fenetre and ECSanitaires just below;
            /// Tous sits in the same set as the concrete kinds, so a loop over every value here
            /// would also meet it.
            /// </summary>
            public static string Abonnements = "Abonnements";
            public static string Fenetre = "Fenêtre";
            public static string Porte = "Porte";
            public static string Mur = "Mur";
            public static string Ponts_Thermiques = "Ponts_Thermiques";
            public static string Plafond = "Plafond";
            public static string Plancher = "Plancher";
            public static string Chauffage = "Chauffage";
            /// <summary>
            /// The value has no trailing "s" ("ECSanitaire"), so text compared or parsed against it
            /// must use the singular form.
            /// </summary>
            public static string ECSanitaires = "ECSanitaire";
            public static string Production_energie = "Production_energie";
            public static string Refroidissement = "Refroidissement";
            public static string Facture = "Facture";
            public static string Autre = "Autre";
            public static string Autres_equipement = "Autres_equipement";
            public static string Ventilation = "Ventilation";
            public static string Eclairage = "Eclairage";
            public static string Occupants = "Occupants";
            public static string Auxiliaires = "Auxiliaires";
            public static string Bureautique = "Bureautique";
            public static string Ascenseurs = "Ascenseurs";
            public static string Tous = "Tous";
        };

        //sous-classe de [C_Constantes_DPE] : définition du type d'énergie
        public class C_Energies
        {
            /// <summary>
            /// Only seven of these eleven labels appear in Liste_des_Energie_usuelles (electric,
            /// natural gas, LPG, fuel oil, wood, coal, heat network); Euro, Indeterminee, Solaire
            /// and Biomasse are left out of it.
            /// </summary>
            public static string Fioul = "Fioul";
            public static string Gaz_naturel = "Gaz_naturel";
            public static string GPL = "GPL";
            public static string Euro = "Euro";
            public static string Indeterminee = "Indeterminee";
            /// <summary>
            /// The stored value carries an accent ("Réseau_chaleur") that the field name lacks, so
            /// an unaccented string will not equal it.
            /// </summary>
            public static string Reseau_chaleur = "Réseau_chaleur";
            public static string Bois = "Bois";
            public static string Electrique = "Electrique";
            public static string Solaire = "Solaire";
            public static string Charbon = "Charbon";
            public static string Biomasse = "Biomasse";
        };


        //Liste des énergies usuelles
        public static string[] Liste_des_Energie_usuelles = new string[] { C_Energies.Electrique, C_Energies.Gaz_naturel, C_Energies.GPL, C_Energies.Fioul, C_Energies.Bois, C_Energies.Charbon, C_Energies.Reseau_chaleur };

       
        public static string Calculer_Conso_Energie_usuelles_PCS(double Valeur_a_Convertir_PCS, string type_energie)
        {
            return null;
        }

        public static string Calculer_Conso_Energie_usuelles_PCI(double Valeur_a_Convertir_PCI, string type_energie)
        {
            return null;
        }

        #region transcoder les 'display_energie_conventionnelle' via l'enum_id

        public static string Calculer_Conso_Energie_usuelles_PCI_2021(double Valeur_a_Convertir_PCI, string enum_type_energie_id)
        {
            return null;
        }
        #endregion


        //Liste des types de bois usuels
        public static string[] Liste_des_Energie_bois_usuelles = new string[] { C_Constantes_DPE.C_Energies_Bois.Buches, C_Constantes_DPE.C_Energies_Bois.Granules, C_Constantes_DPE.C_Energies_Bois.Plaquettes_forestières, C_Constantes_DPE.C_Energies_Bois.Plaquettes_industrie };

        //Liste des types de GPL usuels
        public static string[] Liste_des_Energie_GPL_usuelles = new string[] { C_Constantes_DPE.C_Energies_GPL.GPL, C_Constantes_DPE.C_Energies_GPL.Butane, C_Constantes_DPE.C_Energies_GPL.Propane };




        //sous-classe de [C_Constantes_DPE] : définition de types de bois usuel
        public class C_Energies_Bois
        {
            /// <summary>
            /// Buches and Granules store accented text ("Bûches", "Granulés"), while the two
            /// plaquettes values keep the name as written, accent included for the forest one.
            /// </summary>
            public static string Buches = "Bûches";
            public static string Granules = "Granulés";
            public static string Plaquettes_forestières = "Plaquettes_forestières";
            public static string Plaquettes_industrie = "Plaquettes_industrie";
        };

        //sous-classe de [C_Constantes_DPE] : définition de types de GPL usuel
        public class C_Energies_GPL
        {
            /// <summary>
            /// Same text as C_Energies.GPL, so a string equal to "GPL" matches both the energy type
            /// and this LPG subtype.
            /// </summary>
            public static string GPL = "GPL";
            public static string Butane = "Butane";
            public static string Propane = "Propane";
        };

        #endregion

    }
}
