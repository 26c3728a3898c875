/*
 * Carries a flat set of text values, every one a string property over its own private backing
 * field, with no validation, conversion or side effect in either accessor. No constructor is
 * declared, so a new instance starts with all properties null and callers fill them one by one.
 * Numbered families such as DGI, Tutulaire, Cases and Data are separate properties rather than
 * collections, so code that visits them must name each member explicitly. Nothing in the class
 * ties any property to another, so keeping related values consistent is left to whoever sets them.
 */
namespace Torlavo.Virtualisation
{
    public class C_Z_Gaz_General
    {

        /// <summary>
        /// Each private field pairs with the public property under it; the getter and setter just
        /// pass the value through, so null or empty text is stored and returned unchanged.
        /// </summary>
        private string _Doc_Remis;
        public string Doc_Remis { get => _Doc_Remis; set => _Doc_Remis = value; }

        private string _Resume_Constatations;
        public string Resume_Constatations { get => _Resume_Constatations; set => _Resume_Constatations = value; }

        private string _Constations_libres;
        public string Constations_libres { get => _Constations_libres; set => _Constations_libres = value; }

        /// <summary>
        /// Sauvegarder_check, Logement_occupe and Presence_mineurs are plain strings like the rest,
        /// so whatever text is assigned, including null, is kept as given with no parsing to a true
        /// or false value.
        /// </summary>
        private string _Sauvegarder_check;
        public string Sauvegarder_check { get => _Sauvegarder_check; set => _Sauvegarder_check = value; }

        private string _Logement_occupe;
        public string Logement_occupe { get => _Logement_occupe; set => _Logement_occupe = value; }

        private string _Install_gaz;
        public string Install_gaz { get => _Install_gaz; set => _Install_gaz = value; }

        private string _Nature_gaz;
        public string Nature_gaz { get => _Nature_gaz; set => _Nature_gaz = value; }

        private string _Num_compteur;
        public string Num_compteur { get => _Num_compteur; set => _Num_compteur = value; }

        private string _Distributeur;
        public string Distributeur { get => _Distributeur; set => _Distributeur = value; }

        private string _Presence_mineurs;
        public string Presence_mineurs { get => _Presence_mineurs; set => _Presence_mineurs = value; }

        private string _Type_batiment;
        public string Type_batiment { get => _Type_batiment; set => _Type_batiment = value; }

        private string _Recipient_contenant_gaz;
        public string Recipient_contenant_gaz { get => _Recipient_contenant_gaz; set => _Recipient_contenant_gaz = value; }

        /// <summary>
        /// Gaz_naturel, GPL and GazN_GPL are three independent strings; setting one does not clear
        /// or update the others.
        /// </summary>
        private string _Gaz_naturel;
        public string Gaz_naturel { get => _Gaz_naturel; set => _Gaz_naturel = value; }

        private string _GPL;
        public string GPL { get => _GPL; set => _GPL = value; }

        private string _GazN_GPL;
        public string GazN_GPL { get => _GazN_GPL; set => _GazN_GPL = value; }

        private string _Devoir_Conseils;
        public string Devoir_Conseils { get => _Devoir_Conseils; set => _Devoir_Conseils = value; }

        private string _Norme;
        public string Norme { get => _Norme; set => _Norme = value; }

        /// <summary>
        /// DGI1 to DGI5 start numbering at 1 and are five separate properties, with no array or
        /// indexer over them.
        /// </summary>
        private string _DGI1;
        public string DGI1 { get => _DGI1; set => _DGI1 = value; }

        private string _DGI2;
        public string DGI2 { get => _DGI2; set => _DGI2 = value; }

        private string _DGI3;
        public string DGI3 { get => _DGI3; set => _DGI3 = value; }

        private string _DGI4;
        public string DGI4 { get => _DGI4; set => _DGI4 = value; }

        private string _DGI5;
        public string DGI5 { get => _DGI5; set => _DGI5 = value; }

        /// <summary>
        /// Tutulaire1 to Tutulaire4 are four separate slots numbered from 1; a fifth value would
        /// need a new field and property pair.
        /// </summary>
        private string _Tutulaire1;
        public string Tutulaire1 { get => _Tutulaire1; set => _Tutulaire1 = value; }

        private string _Tutulaire2;
        public string Tutulaire2 { get => _Tutulaire2; set => _Tutulaire2 = value; }

        private string _Tutulaire3;
        public string Tutulaire3 { get => _Tutulaire3; set => _Tutulaire3 = value; }

        private string _Tutulaire4;
        public string Tutulaire4 { get => _Tutulaire4; set => _Tutulaire4 = value; }

        /// <summary>
        /// Cases_0 to Cases_10 make eleven slots numbered from 0, unlike the DGI and Tutulaire
        /// families that start at 1, so a loop over them runs 0 through 10 inclusive.
        /// </summary>
        private string _Cases_0;
        public string Cases_0 { get => _Cases_0; set => _Cases_0 = value; }

        private string _Cases_1;
        public string Cases_1 { get => _Cases_1; set => _Cases_1 = value; }

        private string _Cases_2;
        public string Cases_2 { get => _Cases_2; set => _Cases_2 = value; }

        private string _Cases_3;
        public string Cases_3 { get => _Cases_3; set => _Cases_3 = value; }

        private string _Cases_4;
        public string Cases_4 { get => _Cases_4; set => _Cases_4 = value; }

        private string _Cases_5;
        public string Cases_5 { get => _Cases_5; set => _Cases_5 = value; }

        private string _Cases_6;
        public string Cases_6 { get => _Cases_6; set => _Cases_6 = value; }

        private string _Cases_7;
        public string Cases_7 { get => _Cases_7; set => _Cases_7 = value; }

        private string _Cases_8;
        public string Cases_8 { get => _Cases_8; set => _Cases_8 = value; }

        private string _Cases_9;
        public string Cases_9 { get => _Cases_9; set => _Cases_9 = value; }

        private string _Cases_10;
        public string Cases_10 { get => _Cases_10; set => _Cases_10 = value; }

        /// <summary>
        /// The Data_ numbers are neither consecutive nor in numeric order, for example Data_70,
        /// Data_71, then Data_42; the suffixes are fixed parts of the names, not positions, so no
        /// Data_n exists beyond those declared.
        /// </summary>
        private string _Data_70;
        public string Data_70 { get => _Data_70; set => _Data_70 = value; }

        private string _Data_71;
        public string Data_71 { get => _Data_71; set => _Data_71 = value; }

        private string _Data_42;
        public string Data_42 { get => _Data_42; set => _Data_42 = value; }

        private string _Data_72;
        public string Data_72 { get => _Data_72; set => _Data_72 = value; }

        private string _Data_73;
        public string Data_73 { get => _Data_73; set => _Data_73 = value; }

        private string _Data_74;
        public string Data_74 { get => _Data_74; set => _Data_74 = value; }

        private string _Data_75;
        public string Data_75 { get => _Data_75; set => _Data_75 = value; }

        private string _Data_7;
        public string Data_7 { get => _Data_7; set => _Data_7 = value; }

        private string _Data_88;
        public string Data_88 { get => _Data_88; set => _Data_88 = value; }

        private string _Data_40;
        public string Data_40 { get => _Data_40; set => _Data_40 = value; }

        private string _Data_27;
        public string Data_27 { get => _Data_27; set => _Data_27 = value; }

        private string _Data_44;
        public string Data_44 { get => _Data_44; set => _Data_44 = value; }

        private string _Data_79;
        public string Data_79 { get => _Data_79; set => _Data_79 = value; }

        private string _Data_10;
        public string Data_10 { get => _Data_10; set => _Data_10 = value; }

        private string _Data_11;
        public string Data_11 { get => _Data_11; set => _Data_11 = value; }

        private string _Data_8;
        public string Data_8 { get => _Data_8; set => _Data_8 = value; }

        private string _Data_12;
        public string Data_12 { get => _Data_12; set => _Data_12 = value; }

        /// <summary>
        /// Data_1 to Data_4 end the class; Data_5, Data_6 and Data_9 are not declared, so the Data
        /// suffixes have gaps even in this low range.
        /// </summary>
        private string _Data_1;
        public string Data_1 { get => _Data_1; set => _Data_1 = value; }

        private string _Data_2;
        public string Data_2 { get => _Data_2; set => _Data_2 = value; }

        private string _Data_3;
        public string Data_3 { get => _Data_3; set => _Data_3 = value; }

        private string _Data_4;
        public string Data_4 { get => _Data_4; set => _Data_4 = value; }
    }
}
