/*
 * Sorts a dwelling's yearly primary energy use and CO2 emissions per m2 into classes A to G, and
 * draws the summary label that shows the class. Etiquettes_Details_determination_des_seuils_2024
 * sets six upper bounds for each scale and raises the E and F bounds at altitude.
 * Etiquettes_Details_2024 passes each value through Lettre_classe, keeps the worse letter, and
 * packs it with text positions and a resource image into a Data_Etiquette_energie.
 * Afficher_etiquette_Enerige_Climat_Simple_Resume copies that image and calls
 * Afficher_etiquette_Enerige_Climat_Simple_TR to write both rounded values on it. The drawn bitmap
 * and its Graphics are kept in static fields, so each call replaces what the previous call left
 * there.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows;
using System.Windows.Controls;
using System.Web.UI.WebControls;
using System.Windows.Forms;
using Torlavo.Donnee;
using Point = System.Drawing.Point;
using Rectangle = System.Drawing.Rectangle;
using Torlavo.Virtualisation;
using RealEstate.TablesDefinitions.Enums._Impression;
using RealEstate.Model.Build;
using Image = System.Drawing.Image;
using System.Security.Policy;
using System.Drawing.Imaging;
using Torlavo.BdtTorlavoManager.Services;
using Torlavo.Data.Services;

namespace Torlavo.mDPEImp
{
    public class C_Etiquette_DPE_2020
    {
        /// <summary>
        /// Result of classifying one dwelling. Etiquettes_Details_2024 fills the two class letters,
        /// Declassement_GES, the energy text offsets and the summary image. The other offsets and
        /// bitmaps keep their default 0 or null when the object comes from that method.
        /// </summary>
        public class Data_Etiquette_energie
        {
            /// <summary>
            /// Final letter of the label. It is the worse of the energy class and the CO2 class, so
            /// it can differ from the energy class alone.
            /// </summary>
            public string Classe_Etiquette_Energie_Climat;
            /// <summary>
            /// Class of the CO2 value on its own scale, kept even when it is better than the final
            /// letter.
            /// </summary>
            public string Classe_Etiquette_CO2;
            /// <summary>
            /// X position in pixels, on the summary image, of the energy value text.
            /// Afficher_etiquette_Enerige_Climat_Simple_TR adds the caller's horizontal offset to
            /// it.
            /// </summary>
            public int Decalage_Texte_X_Energie_Climat_Conso;
            /// <summary>
            /// X position in pixels of the CO2 value text, on the same row as the energy text.
            /// </summary>
            public int Decalage_Texte_X_Energie_Climat_Co2;
            /// <summary>
            /// Y position shared by both value texts. Afficher_etiquette_Enerige_Climat_Simple_TR
            /// adds the caller's vertical offset to it.
            /// </summary>
            public int Decalage_Texte_Y_Energie_Climat;
            public int Decalage_Texte_X_CO2;
            public int Decalage_Texte_Y_CO2;
            public int Decalage_Texte_Y_Reco_Energie_Climat;
            public int Decalage_Texte_Y_Reco_CO2;
            public Bitmap Base_Image_Energie_Climat;
            /// <summary>
            /// Summary image chosen by the final letter.
            /// Afficher_etiquette_Enerige_Climat_Simple_Resume draws on a copy of it, never on this
            /// object.
            /// </summary>
            public Bitmap Base_Image_Energie_Climat_Resume;
            public Bitmap Base_Image_Energie_Climat_Lng_Resume;
            public Bitmap Base_Image_Energie_Climat_Crt_Resume;
            public Bitmap Base_Image_CO2;

            /// <summary>
            /// True when the CO2 class alone pushed the label below the energy class. When both
            /// letters are equal it is false.
            /// </summary>
            public bool Declassement_GES;
        }

        /// <summary>
        /// Upper bounds of classes A to F on the energy scale and on the CO2 scale. A value equal
        /// to a bound still belongs to that class, and anything above the F bound is G.
        /// Lettre_classe reads each set of bounds in order, so each scale must rise from A to F.
        /// </summary>
        public class Data_Etiquette_seuils
        {
            public double Classe_A_max_Nrj;
            public double Classe_B_max_Nrj;
            public double Classe_C_max_Nrj;
            public double Classe_D_max_Nrj;
            public double Classe_E_max_Nrj;
            public double Classe_F_max_Nrj;

            public double Classe_A_max_CO2;
            public double Classe_B_max_CO2;
            public double Classe_C_max_CO2;
            public double Classe_D_max_CO2;
            public double Classe_E_max_CO2;
            public double Classe_F_max_CO2;

            /// <summary>
            /// Set only when the altitude rule applies. Etiquettes_Details_2024 copies it into the
            /// caller's justification text when the final letter is E, F or G.
            /// </summary>
            public string Classe_EFG_justif_altitude;
            public string Classe_justif_petites_surfaces;
        }

        private static string Warning_Bordure_classe_superieure = C_FWK.Langue_Fixe("Caractère \" €\" dans bordure classe supérieure");
        private static string Warning_Bordure_classe_inferieure = C_FWK.Langue_Fixe("Caractère \" €\" dans bordure classe inférieure");

        /// <summary>
        /// The whole format string, with placeholders {0} to {3}, goes through C_FWK.Langue_Fixe
        /// first, and only then are the placeholders filled. Any translated text must therefore
        /// keep all four placeholders, or string.Format fails when the type is first initialised.
        /// Each placeholder becomes one Environment.NewLine, which splits the message into
        /// paragraphs.
        /// </summary>
        private static readonly string ETIQUETTE_INACCESSIBLE_SANS_ENVOI_ADEME = string.Format(C_FWK.Langue_Fixe("Cette étiquette n'est accessible qu'après la reception des numéros ADEME." + ("{0}") + (" Pour finaliser la création du Diagnostic de performance énergétique (DPE), merci de bien vouloir envoyer le DPE à l'Etat." + ("{1}") + ("{2}") + (" Après validation par l'ADEME dans son portail ADMIN-DPE (en principe J+1 du dépôt du DPE) et le paiement du forfait du DPE, il vous sera alors possible d’accéder à l’envoi de votre DPE à l’ADEME ainsi qu’à la génération de l’étiquette énergétique." + ("{3}") + (" « Echanger le DPE avec l'ADEME et TILT »")))), Environment.NewLine, Environment.NewLine, Environment.NewLine, Environment.NewLine);

        public static Data_Etiquette_energie Etiquettes_Details(string Zone_Climatique, int Altitude, double surface_reference, ref double _valeur_Energie, ref double _valeur_CO2, ref string Justificatif_Classement_Etiquette)
        {
            return null;
        }

        /// <summary>
        /// Classifies both values and builds the label data. Justificatif_Classement_Etiquette is
        /// written only when the altitude rule applies and the final class is E, F or G; in every
        /// other case the caller's text is left as it was. Example at standard bounds: energy 150
        /// gives C and CO2 55 gives E, so the label is E with Declassement_GES true.
        /// </summary>
        public static Data_Etiquette_energie Etiquettes_Details_2024(string Zone_Climatique, int Altitude, double surface_reference, double valeur_Energie, double valeur_CO2, ref string Justificatif_Classement_Etiquette)
        {
            Data_Etiquette_seuils seuils = Etiquettes_Details_determination_des_seuils_2024(Zone_Climatique, Altitude, surface_reference);
            // Energy 150 passes the bounds 70 and 110 but not 180, so Lettre_classe stops at index
            // 2 and returns C.
            string lettre_energie = Lettre_classe(valeur_Energie, seuils.Classe_A_max_Nrj, seuils.Classe_B_max_Nrj, seuils.Classe_C_max_Nrj, seuils.Classe_D_max_Nrj, seuils.Classe_E_max_Nrj, seuils.Classe_F_max_Nrj);
            string lettre_CO2 = Lettre_classe(valeur_CO2, seuils.Classe_A_max_CO2, seuils.Classe_B_max_CO2, seuils.Classe_C_max_CO2, seuils.Classe_D_max_CO2, seuils.Classe_E_max_CO2, seuils.Classe_F_max_CO2);
            // The label takes the worse of the two classes.
            string lettre = string.CompareOrdinal(lettre_CO2, lettre_energie) > 0 ? lettre_CO2 : lettre_energie;
            // Turns the letter into a row index: A gives 0 and G gives 6. With E, rang is 4, and
            // the text Y below becomes 10 + 25 × 4 = 110.
            int rang = lettre[0] - 'A';
            // rang >= 4 means E, F or G, the only classes whose bounds the altitude rule changes.
            if (seuils.Classe_EFG_justif_altitude != null && rang >= 4)
                Justificatif_Classement_Etiquette = seuils.Classe_EFG_justif_altitude;
            // The resource name ends with the final letter, for example "DPE_2020_Hab_Resume_E".
            // Seven such images, A to G, can be requested. Declassement_GES compares the final
            // letter with the energy letter only.
            return new Data_Etiquette_energie
            {
                Classe_Etiquette_Energie_Climat = lettre,
                Classe_Etiquette_CO2 = lettre_CO2,
                Declassement_GES = lettre != lettre_energie,
                // the values stand beside the arrow of their class, one row of 25 px a class
                Decalage_Texte_X_Energie_Climat_Conso = 100,
                Decalage_Texte_X_Energie_Climat_Co2 = 240,
                Decalage_Texte_Y_Energie_Climat = 10 + 25 * rang,
                Base_Image_Energie_Climat_Resume = (Bitmap)My.Resources.Resources.ResourceManager.GetObject("DPE_2020_Hab_Resume_" + lettre)
            };
        }

        /// <summary>
        /// The letter of the first class whose maximum the value does not pass; G above F.
        /// </summary>
        private static string Lettre_classe(double valeur, params double[] maximums)
        {
            // Moves through the bounds while the value is strictly above the current one, and
            // stops at the first bound the value does not pass. Example: CO2 55 with the bounds 6,
            // 11, 30, 50, 70, 100 passes four of them and stops at index 4, so the result is E. A
            // value of 120 passes all six bounds and gives index 6, G. An empty array gives A. NaN
            // also gives A, because every comparison with NaN is false.
            int i = 0;
            while (i < maximums.Length && valeur > maximums[i])
                i++;
            // Char arithmetic from 'A', so the letter follows the number of bounds passed.
            return ((char)('A' + i)).ToString();
        }

        /// <summary>
        /// Starts from the standard bounds and raises E and F only when Altitude is strictly above
        /// 800 and the zone is one of the three listed. The zone is compared case-insensitively, so
        /// "h1c" matches. A null zone becomes "" and never matches. An altitude of exactly 800
        /// keeps the standard bounds.
        /// </summary>
        public static Data_Etiquette_seuils Etiquettes_Details_determination_des_seuils_2024(string Zone_Climatique, int Altitude, double surface_reference)
        {
            // kWh of primary energy and kg of CO2 per m2 and year
            Data_Etiquette_seuils seuils = new Data_Etiquette_seuils
            {
                Classe_A_max_Nrj = 70, Classe_B_max_Nrj = 110, Classe_C_max_Nrj = 180, Classe_D_max_Nrj = 250, Classe_E_max_Nrj = 330, Classe_F_max_Nrj = 420,
                Classe_A_max_CO2 = 6, Classe_B_max_CO2 = 11, Classe_C_max_CO2 = 30, Classe_D_max_CO2 = 50, Classe_E_max_CO2 = 70, Classe_F_max_CO2 = 100
            };
            // Above 800 m in the zones H1b, H1c and H2d, classes E and F reach further.
            if (Altitude > 800 && Array.IndexOf(new[] { "H1B", "H1C", "H2D" }, (Zone_Climatique ?? "").ToUpperInvariant()) >= 0)
            {
                // Only the E and F bounds move, so A to D are unchanged and G starts higher.
                // Example: at 900 m in zone H1c, energy 380 is E (380 ≤ 390), where the standard
                // bounds would give F (380 > 330).
                seuils.Classe_E_max_Nrj = 390; seuils.Classe_E_max_CO2 = 80;
                seuils.Classe_F_max_Nrj = 500; seuils.Classe_F_max_CO2 = 110;
                // Filled only in this branch. A non-null value is what tells
                // Etiquettes_Details_2024 that the altitude bounds were used.
                seuils.Classe_EFG_justif_altitude = C_FWK.Langue_Fixe("Seuils des classes E, F et G adaptés à l'altitude (plus de 800 m en zone H1b, H1c ou H2d)");
            }
            return seuils;
        }

        public static double CalculerValeurIntermediaire(double coord_max_dbl, double coord_min_dbl, double coord, double valeur_max_dbl, double valeur_min_dbl)
        {
            return 0;
        }


        /// <summary>
        /// Vérifier si le numero ADEME est présent et non vide
        /// </summary>
        /// <returns>true si un numéro ADEME est trouvé, false sinon</returns>
        public static bool VerifierSiNumeroAdemePresent(string numeroADEME)
        {
            return true;
        }

        /// <summary>
        /// Vérifier si la valeur d'énergie de référence est différente de la valeur calculée à l'identique
        /// </summary>
        /// <returns> true si elles sont identiques, false sinon </returns>
        public static bool VerifierSiValeurEnergieInchangee(double valeurEnergieDeReference, double valeurEnergieCalculee)
        {
            return true;
        }

        public static Image Afficher_etiquette_Enerige_Climat(
            C_DPE_Habitation_Valeur type_Habitation_Valeur,
            String Zone_Climatique,
            Int32 Altitude,
            Double surface_reference,
            Double valeur_Energie,
            Double valeur_CO2,
            Double valeur_km_eq_CO2,
            bool ModeDemonstration,
            bool ERREUR_Calcul,
            ref string Justificatif_Classement_Etiquette,
            Double valeur_Energie_EF,
            String numeroADEME,
            Double valeurEnergieDeReference,
            bool masquerResultats,
            bool Mode_ERE,
            bool Mode_3CL_ERE_modifee)
        {
            return null;
        }

        public static Image Afficher_QRCode_ADEME(string _num_ADEME, bool _is_DPE, bool _Simple)
        {
            return null;
        }

        private static Graphics Afficher_QRCode_ADEME_g = null;
        private static Bitmap Afficher_QRCode_ADEME_imgShow = null;

        private static Graphics Afficher_QRCode_Simple_ADEME_g = null;
        private static Bitmap Afficher_QRCode_Simple_ADEME_imgShow = null;

        /// <summary>
        /// Bitmap and Graphics of the latest simple summary label. They are reassigned at each call
        /// of Afficher_etiquette_Enerige_Climat_Simple_Resume.
        /// </summary>
        private static Graphics Afficher_etiquette_energie_Climat_Simple_Resume_g = null;
        private static Bitmap Afficher_etiquette_energie_Climat_Simple_Resume_imgShow = null;

        public static Image Afficher_etiquette_Enerige_Climat_Simple_Resume(
            C_DPE_Habitation_Valeur type_Habitation_Valeur,
            String Zone_Climatique,
            Int32 Altitude,
            Double surface_reference,
            Double valeur_Energie,
            Double valeur_CO2,
            bool ModeDemonstration,
            bool Avec_unites,
            bool ERREUR_Calcul)
            {
            // Local justification text for the classification call. It is not passed back, so
            // callers of this method never receive the altitude text.
            string justificatif = "";
            Data_Etiquette_energie details = Etiquettes_Details_2024(Zone_Climatique, Altitude, surface_reference, valeur_Energie, valeur_CO2, ref justificatif);
            // new Bitmap copies the resource image, so the text is drawn on the copy and the
            // resource object stays unchanged for later labels.
            Afficher_etiquette_energie_Climat_Simple_Resume_imgShow = new Bitmap(details.Base_Image_Energie_Climat_Resume);
            Afficher_etiquette_energie_Climat_Simple_Resume_g = Graphics.FromImage(Afficher_etiquette_energie_Climat_Simple_Resume_imgShow);
            // Math.Round rounds halves to the even number by default: 182.5 gives 182 and 183.5
            // gives 184. Zero offsets place the text exactly at the positions stored in the label
            // data.
            Afficher_etiquette_Enerige_Climat_Simple_TR(ref Afficher_etiquette_energie_Climat_Simple_Resume_g, Math.Round(valeur_Energie).ToString(), Math.Round(valeur_CO2).ToString(), details, 0, 0, Avec_unites);
            // Returns the bitmap held in the static field. The caller keeps this reference even
            // after a later call puts a new bitmap in the field.
            return Afficher_etiquette_energie_Climat_Simple_Resume_imgShow;

            }

        public static Bitmap Tronquer_etiquette_etapes_img_tr(Bitmap _Bitmap)
        {
            return null;
        }



        private static Graphics Tronquer_etiquette_etapes_g = null;
        private static Bitmap Tronquer_etiquette_etapes_imgShow = null;


        private static Graphics Afficher_etiquette_energie_Climat_Etapes_Resume_g = null;
        private static Bitmap Afficher_etiquette_energie_Climat_Etapes_Resume_imgShow = null;

        public static Image Afficher_etiquette_Enerige_Climat_Etapes_Resume(
            C_DPE_Habitation_Valeur type_Habitation_Valeur,
            String Zone_Climatique,
            Int32 Altitude,
            Double surface_reference_actuel,
            Double surface_reference_reco1,
            Double surface_reference_reco2,
            Double surface_reference_reco3,
            List<int> listes_etapes,
            Double valeur_Energie,
            Double valeur_Energie_etape1,
            Double valeur_Energie_etape2,
            Double valeur_Energie_etape3,
            Double valeur_CO2,
            Double valeur_CO2_etape1,
            Double valeur_CO2_etape2,
            Double valeur_CO2_etape3,
            bool ModeDemonstration,
            bool Avec_unites,
            bool ERREUR_Calcul)
        {
            return null;
        }

        private static Graphics Afficher_etiquette_energie_Climat_Lng_Resume_g = null;
        private static Bitmap Afficher_etiquette_energie_Climat_Lng_Resume_imgShow = null;

        public static Image Afficher_etiquette_Enerige_Climat_Lng_Resume(
            C_DPE_Habitation_Valeur type_Habitation_Valeur,
            String Zone_Climatique,
            Int32 Altitude,
            Double surface_reference,
            Double valeur_Energie,
            Double valeur_CO2,
            Double valeur_Energie_apres,
            Double valeur_CO2_apres,
            Double valeur_km_eq_CO2,
            bool ModeDemonstration,
            bool ERREUR_Calcul,
            ref string Justificatif_Classement_Etiquette,
            bool Avec_unites)
        {
            return null;
        }

        public static void Afficher_etiquette_Enerige_Climat_Simple_TR(
            ref Graphics _g,
            string valeur_Energie_txt,
            string valeur_CO2_txt,
            C_Etiquette_DPE_2020.Data_Etiquette_energie _Etiquettes_Details,
            int _decalage_x,
            int _decalage_Y,
            bool Avec_unites)
        {
            // A bold sans-serif font of size 11 is created for each call and disposed when the
            // block ends.
            using (Font police = new Font(FontFamily.GenericSansSerif, 11f, System.Drawing.FontStyle.Bold))
            {
                // Both texts share one row, the row of the final class, shifted by the caller's
                // vertical offset.
                int y = _Etiquettes_Details.Decalage_Texte_Y_Energie_Climat + _decalage_Y;
                // Example for class E with zero offsets: the energy text starts at (100, 110) and
                // the CO2 text at (240, 110). The unit text is appended only when Avec_unites is
                // true.
                _g.DrawString(valeur_Energie_txt + (Avec_unites ? " kWh/m².an" : ""), police, Brushes.Black, _Etiquettes_Details.Decalage_Texte_X_Energie_Climat_Conso + _decalage_x, y);
                _g.DrawString(valeur_CO2_txt + (Avec_unites ? " kg CO₂/m².an" : ""), police, Brushes.Black, _Etiquettes_Details.Decalage_Texte_X_Energie_Climat_Co2 + _decalage_x, y);
            }
        }

        private static Graphics Afficher_etiquette_energie_Climat_Resume_g = null;
        private static Bitmap Afficher_etiquette_energie_Climat_Resume_imgShow = null;

        public static Image Afficher_etiquette_Enerige_Climat_Resume(C_DPE_Habitation_Valeur type_Habitation_Valeur,
            String Zone_Climatique,
            Int32 Altitude,
            Double surface_reference,
            Double valeur_Energie,
            Double valeur_CO2,
            Double valeur_km_eq_CO2,
            bool ModeDemonstration,
            bool ERREUR_Calcul,
            ref string Justificatif_Classement_Etiquette)
        {
            return null;
        }

        public static string Determiner_Lettre_Fleches_energie(
            C_DPE_Habitation_Valeur type_Habitation_Valeur,
            String Zone_Climatique,
            Int32 Altitude,
            Double surface_reference,
            Double valeur_Energie,
            Double valeur_CO2,
            Double valeur_km_eq_CO2,
            bool ModeDemonstration,
            bool ERREUR_Calcul)
        {
            return null;
        }

        public static string Determiner_Lettre_Fleches_CO2(
            C_DPE_Habitation_Valeur type_Habitation_Valeur,
            String Zone_Climatique,
            Int32 Altitude,
            Double surface_reference,
            Double valeur_Energie,
            Double valeur_CO2,
            Double valeur_km_eq_CO2,
            bool ModeDemonstration,
            bool ERREUR_Calcul)
        {
            return null;
        }


        public static Image Afficher_etiquette_Climat(C_DPE_Habitation_Valeur type_Habitation_Valeur,
            String Zone_Climatique,
            Int32 Altitude,
            Double surface_reference,
            Double valeur_CO2,
            Double valeur_kg_CO2,
            bool ModeDemonstration,
            bool ERREUR_Calcul,
            bool masquerResultats)
        {
            return null;
        }

        public static Image Afficher_etiquette_reco_energie(
            C_DPE_Habitation_Valeur type_Habitation_Valeur,
            String Zone_Climatique,
            Int32 Altitude,
            Double surface_reference_actuel,
            Double surface_reference_reco1,
            Double surface_reference_reco2,
            Double surface_reference_reco3,
            Double Valeur_Energie_actuel,
            Double Valeur_Energie_reco1,
            Double Valeur_Energie_reco2,
            Double Valeur_Energie_reco3,
            Double Valeur_CO2_actuel,
            Double Valeur_CO2_reco1,
            Double Valeur_CO2_reco2,
            Double Valeur_CO2_reco3,
            bool ModeDemonstration,
            bool ERREUR_Calcul,
            ref C_DPE_2020_Mode_Simulation_Recommandations details_simulations,
            bool mode_impression)
        {
            return null;
        }

        static private Graphics Afficher_etiquette_reco_energie_g = null;
        static private Bitmap Afficher_etiquette_reco_energie_imgShow = null;


        public static Image Afficher_etiquette_reco_climat(
            C_DPE_Habitation_Valeur type_Habitation_Valeur,
            String Zone_Climatique,
            Int32 Altitude,
            Double surface_reference_actuel,
            Double surface_reference_reco1,
            Double surface_reference_reco2,
            Double surface_reference_reco3,
            Double Valeur_CO2_actuel,
            Double Valeur_CO2_reco1,
            Double Valeur_CO2_reco2,
            Double Valeur_CO2_reco3,
            bool ModeDemonstration,
            bool ERREUR_Calcul,
            ref C_DPE_2020_Mode_Simulation_Recommandations details_simulations)
        {
            return null;
        }

        static private Graphics Afficher_etiquette_reco_climat_g = null;
        static private Bitmap Afficher_etiquette_reco_climat_imgShow = null;


        private static Graphics Cadre_text_picture_maison_g = null;
        private static Bitmap Cadre_text_picture_maison_imgShow = null;


        private static Graphics DPE2020_Icone_Pourcentage_g = null;
        private static Bitmap DPE2020_Icone_Pourcentage_imgShow = null;


        private static Graphics DPE2020_Icone_Pourcentage_systemes_g = null;
        private static Bitmap DPE2020_Icone_Pourcentage_systemes_imgShow = null;


        public static Image Repartition_deperdition_maisonette(
            double menuiseries,
            double mur,
            double plafond,
            double sol,
            double PontTermiques,
            double ventilation)
        {
            return null;
        }


        public static Image DPE2020_Icone_Pourcentage(double valeur_pourcentage, double _valeur_pourcentage_max = 100)
        {
            return null;
        }

        public static Image DPE2020_Icone_Pourcentage_systemes(string Valeur_DPE_EP_Details, string Valeur_DPE_EP_Details_originale = "")
        {
            return null;
        }

        private static void Decomposer_Details(string Valeur_DPE_EP_Details, ref Double valeur_ch, ref Double valeur_ecs, ref Double valeur_clim, ref Double valeur_eclair, ref Double valeur_aux)
        {
        }

        public static Double Valeur_tronquee_Sauf_entre_0_et_1(double _valeur, bool Decimales_entre_0_et_1 = false)
        {
            return 0;
        }

        public static string Commentaire_Texte3CL_defaut()
        {
            return null;
        }


        public static string Get_round_100(double _valeur)
        {
            return null;
        }


        /// <summary>
        /// Holds the figures of one renovation step: energy, CO2 and cost values, the savings for
        /// each, costs, aids and Ubat values. Each figure is a plain settable auto-property.
        /// </summary>
        public class C_Analyse_Recommandation_ERE
        {
            private double _Valeur_EP;
            private double _Valeur_EF_PCI;
            private double _Valeur_CO2;
            private double _Valeur_Cout;
            private double _Valeur_CoutMax;
            private double _Eco_EP;
            private double _Eco_EF_PCI;
            private double _Eco_CO2;
            private double _Eco_Cout;
            private double _Eco_CoutMax;
            private int _TRI;
            private int _Gain;
            private int _GainCo2;
            private int _GainEF;
            private int _CoutEtape;
            private int _CoutMaxEtape;
            private int _Cout;
            private int _CoutMax;
            private int _Aides;
            private double _ValeurUbat;
            private double _ValeurUbatBase;

            /// <summary>
            /// Valeur EP
            /// </summary>
            public double Valeur_EP { get; set; }

            /// <summary>
            ///  Valeur EF PCI
            /// </summary>
            public double Valeur_EF_PCI { get; set; }

            /// <summary>
            ///  Valeur CO2
            /// </summary>
            public double Valeur_CO2 { get; set; }

            /// <summary>
            ///  Valeur Cout
            /// </summary>
            public double Valeur_Cout { get; set; }

            /// <summary>
            ///  Valeur Cout Max
            /// </summary>
            public double Valeur_CoutMax { get; set; }

            /// <summary>
            ///  Economie d'énergie EP
            /// </summary>
            public double Eco_EP { get; set; }

            /// <summary>
            ///  Economie d'énergie EF PCI
            /// </summary>
            public double Eco_EF_PCI { get; set; }

            /// <summary>
            ///  Economie d'énergie CO2
            /// </summary>
            public double Eco_CO2 { get; set; }

            /// <summary>
            ///  Economie d'énergie Cout
            /// </summary>
            public double Eco_Cout { get; set; }

            /// <summary>
            ///  Economie d'énergie COut max
            /// </summary>
            public double Eco_CoutMax { get; set; }

            /// <summary>
            ///  TRI
            /// </summary>
            public int TRI { get; set; }

            /// <summary>
            ///  Gain en €
            /// </summary>
            public int Gain { get; set; }

            /// <summary>
            ///  Gain en tCO2
            /// </summary>
            public int GainCo2 { get; set; }

            /// <summary>
            ///  Gain en kWhEF
            /// </summary>
            public int GainEF {get;set;}

            public int CoutEtape { get; set; }

            public int CoutMaxEtape { get; set; }

            public string CoutEtape_round_100()
            {
                return null;
            }

            public int Cout { get; set; }

            public int CoutMax { get; set; }
            public string Cout_round_100()
            {
                return null;
            }

            public int Aides { get; set; }

            public double ValeurUbat { get; set; }

            public double ValeurUbatBase { get; set; }

        }
        public static C_Analyse_Recommandation_ERE Analyse_Recommandation_ERE(List<C_Z_DPE_2020_Calcul_Details> _listeConsoInitiales, List<C_Z_DPE_2020_Calcul_Details> _listeConsoApresTravaux, Double Cout_travauxEtape, Double Cout_travauxEtape_Max, Double Cout_travaux, Double Cout_travaux_Max, double Aides_travaux, double TxEvolInflation_pourcent, double TxEvolPrixNrj_pourcent, double Valeur_Performance_isolant_Ubat, double Valeur_Performance_isolant_UbatBase)
        {
            return null;
        }


        public static string Liste_Texte_Reglmentaires(string txtmodele_DPE, string Cmb_Type_Transaction_nom_donnee, string Cmb_Type_Batiment_nom_donnee)
        {
            return null;
        }

        public static void Calculer_pourcentage_cout(ref List<C_Z_DPE_2020_Calcul_Details> list_detail_consommations)
        {
        }

        public static Image Afficher_etiquette_Comparative(
            C_DPE_Habitation_Valeur type_Habitation_Valeur,
            String Zone_Climatique,
            Int32 Altitude,
            Double surface_reference,
            Double Valeur_Energie_actuel,
            Double Valeur_Energie_facture,
            Double Valeur_CO2_actuel,
            Double Valeur_CO2_facture,
            bool ModeDemonstration,
            bool ERREUR_Calcul)
        {
            return null;
        }

        private static Graphics Afficher_etiquette_Comparative_g = null; 
        private static Bitmap Afficher_etiquette_Comparative_imgShow = null;

        public static string Memoriser_numero_ADEME_get_data(string num_ademe, bool Is_Audit)
        {
            return null;
        }
    }
}
