/*
 * Holds one line of a DPE 2020 calculation result: a type and sub-type, costs, energy figures (EP,
 * EF_PCI, EF_PCS, CO2, renewable share, required heating power), an energy label, and keys that
 * tie the line to a subscription, a component group, a source element and an apartment. Most
 * members are plain properties over private fields, so they can be set in any order. A few members
 * derive values. Cout_minimale and Cout_maximale pick a bound from Cout and CoutMax, treating zero
 * as "not given". Energie_Usuelles shortens the stored energy label, SousTypeEnum turns the
 * sub-type into text and back, and two getters replace a missing string with a default.
 */
using System;
using System.Collections.Generic;

namespace Torlavo.Virtualisation
{
    public class C_Z_DPE_2020_Calcul_Details
    {
        private string _Type;
        /// <summary>
        /// The field starts as Vide because Vide is the enum's value 0 and unset fields are zero.
        /// After that it changes only when the SousTypeEnum setter receives one of the labels it
        /// recognises.
        /// </summary>
        private Calcul_Details_Sous_Type _SousType;
        private bool _A_compter;
        /// <summary>
        /// _Cout and _CoutMax both default to 0. Cout_minimale and Cout_maximale read 0 as "no
        /// value supplied", so a cost of exactly zero is handled as if it were absent.
        /// </summary>
        private double _Cout;
        private double _CoutMax;
        private string _CoutFormule;
        private double _Cout_senario_Depensier;
        private string _Clef_Abonnement;
        private double _Clef_Abonnement_nb_appart_ind;
        /// <summary>
        /// Stores the full energy label text. Energie_Usuelles compares this text with the strings
        /// in enum_type_energie_id_ADEME, so it must match them character for character, accents
        /// included.
        /// </summary>
        private string _Energie;
        private string _enum_type_energie_id;
        private string _isCollectif;
        private double _EP;
        private double _EF_PCI;
        private double _EF_PCI_senario_Depensier;
        private double _EF_PCS;
        private double _CO2;
        private string _Details;
        private double _ERenouvelable;
        private double _Pch_requise;
        private string _Description;
        private string _Clef_groupe_composant;
        private double _Quantite_Unite_origine;
        private string _Unite_origine;
        private int _Pourcentage;
        private string _Clef_Composant_Element_source;
        private string _Clef_Appartement_specifie;
        /// <summary>
        /// Read only through EF_PCI_Ponderation, whose getter swaps a null, empty or blank value
        /// for the default label.
        /// </summary>
        private string _EF_PCI_Ponderation;

        public C_Z_DPE_2020_Calcul_Details()
        {

        }
        public C_Z_DPE_2020_Calcul_Details(C_Z_DPE_2020_Calcul_Details _C_Calcul_DPE_Details)
        {

        }
        public void Ajouter(C_Z_DPE_2020_Calcul_Details _C_Calcul_DPE_Details)
        {

        }
        public string Type
        {
            get
            {
                return this._Type;
            }
            set
            {
                this._Type= value;
            }
        }

        /// <summary>
        /// Returns the stored enum value directly. Unlike SousTypeEnum, this also reports
        /// AutoConsommation, which has no text form there.
        /// </summary>
        public Calcul_Details_Sous_Type SousType()
        {
            return this._SousType;
        }

        public string SousTypeEnum
        {
            get
            {
                // Each test maps one enum member to its own member name. AutoConsommation, or any
                // numeric value outside the declared members, falls through to the empty string at
                // the end.
                if (this._SousType == Calcul_Details_Sous_Type.Vide)
                {
                    return "Vide";
                }

                if (this._SousType == Calcul_Details_Sous_Type.Generation_Ch)
                {
                    return "Generation_Ch";
                }

                if (this._SousType == Calcul_Details_Sous_Type.Distribution_Ch)
                {
                    return "Distribution_Ch";
                }

                if (this._SousType == Calcul_Details_Sous_Type.Generation_ECS)
                {
                    return "Generation_ECS";
                }

                if (this._SousType == Calcul_Details_Sous_Type.Distribution_ECS)
                {
                    return "Distribution_ECS";
                }

                if (this._SousType == Calcul_Details_Sous_Type.Distribution_Clim)
                {
                    return "Distribution_Clim";
                }

                return "";
            }
            set
            {
                // The comparisons are ordinal, so they are case- and accent-sensitive: "Generateur
                // ECS" without the accent matches nothing. The tests are independent ifs, but the
                // labels differ, so at most one assigns. Any other string, including null, leaves
                // the previous sub-type in place.
                if (value == "Vide")
                {
                    this._SousType=  Calcul_Details_Sous_Type.Vide;
                }

                if (value == "Générateur chauffage")
                {
                    this._SousType=  Calcul_Details_Sous_Type.Generation_Ch;
                }

                if (value == "Distribution chauffage")
                {
                    this._SousType=  Calcul_Details_Sous_Type.Distribution_Ch;
                }

                if (value == "Générateur ECS")
                {
                    this._SousType=  Calcul_Details_Sous_Type.Generation_ECS;
                }

                if (value == "Distribution ECS")
                {
                    this._SousType=  Calcul_Details_Sous_Type.Distribution_ECS;
                }

                // The ventilation label is stored as Distribution_Clim, so reading SousTypeEnum
                // afterwards yields "Distribution_Clim".
                if (value == "Distribution ventilation")
                {
                    this._SousType=  Calcul_Details_Sous_Type.Distribution_Clim;
                }
            }
        }

        public bool A_compter
        {
            get
            {
                return true;
            }
            set
            {
                this._A_compter= value;
            }
        }

        public double Cout
        {
            get
            {
                return this._Cout;
            }
            set
            {
                this._Cout= value;
            }
        }




        public double CoutMax
        {
            get
            {
                return this._CoutMax;
            }
            set
            {
                this._CoutMax =value;
            }
        }
        public string CoutFormule
        {
            get
            {
                return this._CoutFormule;
            }
            set
            {
                this._CoutFormule = value;
            }
        }

        public double Cout_senario_Depensier
        {
            get
            {
                return this._Cout_senario_Depensier;
            }
            set
            {
                this._Cout_senario_Depensier =value;
            }
        }

        /// <summary>
        /// A zero on either side counts as missing, and the other side is returned. Example:
        /// Cout=120 and CoutMax=0 gives 120; Cout=0 and CoutMax=80 gives 80; both zero gives 0.
        /// </summary>
        public double Cout_minimale( )
        {
            if (this._Cout  > 0 && this._CoutMax == 0)
            {
                return this._Cout;
            }

            if (this._Cout == 0 && this._CoutMax > 0)
            {
                return this._CoutMax;
            }

            if (this._Cout == 0 && this._CoutMax == 0)
            {
                return 0;
            }

            // Reached when both values are non-zero, or when one is negative and the other is
            // zero, because the earlier checks require a positive value. Example: Cout=120 and
            // CoutMax=90 returns 90. When the two are equal, _Cout is returned.
            if (this._CoutMax < this._Cout )
            {
                return this._CoutMax;
            }
            else
            {
                return this._Cout;
            }
        }
        /// <summary>
        /// Mirrors Cout_minimale: a zero on one side yields the other side, and both zero yields 0.
        /// Example: Cout=0 and CoutMax=150 gives 150.
        /// </summary>
        public double Cout_maximale()
        {
            if (this._Cout > 0 && this._CoutMax == 0)
            {
                return this._Cout;
            }

            if (this._Cout == 0 && this._CoutMax > 0)
            {
                return this._CoutMax;
            }

            if (this._Cout == 0 && this._CoutMax == 0)
            {
                return 0;
            }

            // With both values set, the larger one wins. Example: Cout=120 and CoutMax=90 returns
            // 120. When they are equal, _Cout is returned.
            if (this._CoutMax > this._Cout)
            {
                return this._CoutMax;
            }
            else
            {
                return this._Cout;
            }
        }
        public int Pourcentage
        {
            get
            {
                return this._Pourcentage;
            }
            set
            {
                this._Pourcentage= value;
            }
        }


        public string Clef_Abonnement
        {
            get
            {
                // A null key is reported as an empty string, so callers can compare or concatenate
                // it without a null check. A key stored as an empty string is returned unchanged.
                if (this._Clef_Abonnement == null)
                {
                    return "";
                }
                return this._Clef_Abonnement;
            }
            set
            {
                this._Clef_Abonnement= value;
            }
        }

        public double Clef_Abonnement_nb_appart_ind
        {
            get
            {
                return this._Clef_Abonnement_nb_appart_ind;
            }
            set
            {
                this._Clef_Abonnement_nb_appart_ind = value;
            }
        }

        /// <summary>
        /// Label strings for energy types, each field prefixed with its number. The class is
        /// private, so only this class reads them. In the shown code only Energie_Usuelles uses
        /// them, and only the electricity, natural gas, fuel oil, propane and coal labels.
        /// </summary>
        private class enum_type_energie_id_ADEME
        {
            /// <summary>
            /// electricite
            /// </summary>
            public static string _1_Electricite = "Électricité";
            /// <summary>
            /// gaz
            /// </summary>
            public static string _2_Gaz_naturel = "Gaz naturel";
            /// <summary>
            /// fioul
            /// </summary>
            public static string _3_Fioul_domestique = "Fioul domestique";
            public static string _4_Bois_Buches = "Bois Bûches";
            public static string _5_Bois_Granules_pellets_ou_briquettes = "Bois Granulés (pellets) ou briquettes";
            public static string _6_Bois_Plaquettes_forestieres = "Bois Plaquettes forestières";
            public static string _7_Bois_Plaquettes_d_industrie = "Bois Plaquettes d’industrie et produits connexes";
            public static string _8_Reseau_de_Chauffage_urbain = "Réseau de Chauffage urbain";
            public static string _9_Propane = "Propane";
            public static string _10_Butane = "Butane";
            public static string _11_Charbon = "Charbon";
            /// <summary>
            /// Électricité d’origine renouvelable utilisée dans le bâtiment
            /// </summary>
            public static string _12_Electricite_d_origine_renouvelable_utilisee_dans_le_batiment = "Électricité autoproduite / d'origine renouvelable";
            public static string _13_GPL = "GPL";
            public static string _14_autre_combustible_fossile = "Autre combustible fossile";
            public static string _15_Reseau_de_Froid_Urbain = "Réseau de Froid urbain";
        }
        
        /// <summary>
        /// Elle récupère l'energie usuelle : électricité, gaz, fioul, propane, charbon
        /// </summary>
        public string Energie_Usuelles()
        {


            // Each test is an ordinal string equality against a label from
            // enum_type_energie_id_ADEME. Example: "Électricité" returns "Electricité", while
            // "Electricite" without accents matches nothing and ends with "".
            if (this._Energie == enum_type_energie_id_ADEME._1_Electricite)
            {
                return "Electricité";
            }

            if (this._Energie == enum_type_energie_id_ADEME._2_Gaz_naturel)
            {
                return "Gaz";
            }

            if (this._Energie == enum_type_energie_id_ADEME._3_Fioul_domestique)
            {
                return "Fioul";
            }

            if (this._Energie == enum_type_energie_id_ADEME._9_Propane)
            {
                return "Propane";
            }

            if (this._Energie == enum_type_energie_id_ADEME._11_Charbon)
            {
                return "Charbon";
            }

            // Every label without a short name here returns the empty string. That covers wood,
            // urban heating or cooling networks, butane, GPL, renewable electricity, other fossil
            // fuels and a null _Energie.
            return "";
        }

        public string Energie
        {
            get
            {
                return this._Energie;
            }
            set
            {
                this._Energie=  value;
            }
        }
        public string enum_type_energie_id
        {
            get
            {
                return this._enum_type_energie_id;
            }
            set
            {
                this._enum_type_energie_id= value;
            }
        }

        public double EP
        {
            get
            {
                return this._EP;
            }
            set
            {
                this._EP= value;
            }
        }
        public double EF_PCI
        {
            get
            {
                return this._EF_PCI;
            }
            set
            {
                this._EF_PCI= value;
            }
        }
        public string isCollectif
        {
            get
            {
                return this._isCollectif;
            }
            set
            {
                this._isCollectif= value;
            }
        }
        public double EF_PCI_senario_Depensier
        {
            get
            {
                return this._EF_PCI_senario_Depensier;
            }
            set
            {
                this._EF_PCI_senario_Depensier =value;
            }
        }
        public double EF_PCS
        {
            get
            {
                return this._EF_PCS;
            }
            set
            {
                this._EF_PCS=  value;
            }
        }
       
        public double CO2
        {
            get
            {
                return this._CO2;
            }
            set
            {
                this._CO2= value;
            }
        }
        public string Details
        {
            get
            {
                return this._Details;
            }
            set
            {
                this._Details= value;
            }
        }

        public double ERenouvelable
        {
            get
            {
                return this._ERenouvelable;
            }
            set
            {
                this._ERenouvelable= value;
            }
        }
        public double Pch_requise
        {
            get
            {
                return this._Pch_requise;
            }
            set
            {
                this._Pch_requise= value;
            }
        }
        public string Description
        {
            get
            {
                return this._Description;
            }
            set
            {
                this._Description= value;
            }
        }
        public string Clef_groupe_composant
        {
            get
            {
                return this._Clef_groupe_composant;
            }
            set
            {
                this._Clef_groupe_composant= value;
            }
        }
        public string Clef_Composant_Element_source
        {
            get
            {
                return this._Clef_Composant_Element_source;
            }
            set
            {
                this._Clef_Composant_Element_source=value;
            }
        }
        public string Clef_Appartement_specifie
        {
            get
            {
                return this._Clef_Appartement_specifie;
            }
            set
            {
                this._Clef_Appartement_specifie= value;
            }
        }

        public string EF_PCI_Ponderation
        {
            get
            {
                // IsNullOrWhiteSpace also catches strings made only of spaces. Example: "   "
                // returns "Coefficient standart", while any other stored text is returned as is.
                if (string.IsNullOrWhiteSpace(this._EF_PCI_Ponderation))
                {
                    return "Coefficient standart";
                }
                return this._EF_PCI_Ponderation;
            }
            set
            {
                this._EF_PCI_Ponderation= value;
            }
        }



        /// <summary>
        /// saisie originale qui sert a crée la fiche
        /// </summary>
        public double Quantite_Unite_origine
        {
            get
            {
                return this._Quantite_Unite_origine;
            }
            set
            {
                this._Quantite_Unite_origine = value;
            }
        }

        /// <summary>
        /// unite doriginale de la saise qui sert à crée la fiche (m2, 1|2...)
        /// </summary>
        public string Unite_origine
        {
            get
            {
                return this._Unite_origine;
            }
            set
            {
                this._Unite_origine= value;
            }
        }



        /// <summary>
        /// Sub-type of a calculation line. Values 0 to 5 each have a text form in SousTypeEnum and
        /// a label accepted by its setter; AutoConsommation (6) has neither and can only be read
        /// through SousType().
        /// </summary>
        public enum Calcul_Details_Sous_Type
        {
            Vide = 0,
            Generation_Ch = 1,
            Distribution_Ch = 2,
            Generation_ECS = 3,
            Distribution_ECS = 4,
            Distribution_Clim = 5,
            AutoConsommation = 6
        }




        /// <summary>
        /// Grouping levels passed as _type to Grouper_Calcul_Details.
        /// </summary>
        public enum Grouper_Calcul_Details_type
        {
            Usage,
            Usage_energie,
            Usage_energie_details
        }
        public static List<C_Z_DPE_2020_Calcul_Details> Grouper_Calcul_Details(List<C_Z_DPE_2020_Calcul_Details> liste__Calcul_Details, Grouper_Calcul_Details_type _type, bool exclure_autoconsomation = false)
        {
                return null;
        }
    }
}
