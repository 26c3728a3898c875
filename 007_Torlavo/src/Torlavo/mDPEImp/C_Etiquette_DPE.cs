/*
 * Holds static routines for the energy-performance labels (energy and CO2 label and arrow drawing,
 * position and letter lookups, and loss and usage distribution charts) along with cached static
 * drawing objects. The label routines take the caller's PictureBox controls by ref together with a
 * display-mode enum. The arrow routines take a Graphics, an int[] text position and an image
 * offset, and the position routines return int[]. The static constructor formats one resource
 * message and sets every cached Graphics and Bitmap field to null before any static member is
 * used.
 */
using Torlavo.Fonction_Communes;
using Torlavo.mDPEImp;
using Torlavo.Virtualisation;
using System;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;

namespace Torlavo.mDPEImp
{
    public class C_Etiquette_DPE
    {
        /// <summary>
        /// Values are explicit and skip 3 and 4, so an integer cast of 5, 6 or 7 gives the "sans"
        /// and Vierge modes, and renumbering a member changes the meaning of any integer already
        /// cast to this type.
        /// </summary>
        public enum etiquette_Type_affichage
        {
            Normal = 0,
            etiquette_comparaison_verticale = 1,
            etiquette_comparaison_horizontale = 2,
            Normal_sans_chiffre = 5,
            Normal_sans_lignes = 6,
            Vierge = 7
        }

        /// <summary>
        /// The member names repeat those of etiquette_Type_affichage but some numbers differ. An
        /// integer cast between the two keeps Normal (0) and Normal_sans_lignes (6), but turns
        /// etiquette Normal_sans_chiffre (5) into an undefined value here, so convert by name.
        /// </summary>
        public enum Fleches_Type_affichage
        {
            Normal = 0,
            Comparaison = 1,
            Normal_sans_lignes = 6,
            Normal_sans_chiffre = 7
        }

        /// <summary>
        /// Numbering starts at 1, so default(Etiquettes_Details_type_DATA) is 0, which names no
        /// member.
        /// </summary>
        public enum Etiquettes_Details_type_DATA
        {
            MAXCONSO = 1,
            MAXCO2 = 2,
            SIZE_CONSOCO2 = 3,
            X__CONSOCO2 = 4
        }

        /// <summary>
        /// Being readonly, it can only be set by the static constructor, which fills it once from a
        /// resource string.
        /// </summary>
        private static readonly string ETIQUETTE_INACCESSIBLE_SANS_ENVOI_ADEME;
        /// <summary>
        /// These Graphics and Bitmap pairs are static, so every call and every thread sees the same
        /// objects.
        /// </summary>
        private static Graphics Afficher_Resume_etiquette_g;
        private static Bitmap Afficher_Resume_etiquette_imgShow;
        private static Graphics Afficher_etiquette_g;
        private static Bitmap Afficher_etiquette_imgShow;
        private static Image Afficher_Fleches_energie_fleche1;
        private static Graphics Afficher_etiquette_dpe_Neuf_tertiaire_g;
        private static Bitmap Afficher_etiquette_dpe_Neuf_tertiaire_imgShow;
        private static Graphics Cadre_text_picture_maison_g;
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static C_Etiquette_DPE_2020.Data_Etiquette_seuils Etiquettes_Details_determination_des_seuils_2024(string Zone_Climatique, int Altitude, double surface_reference)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static int Etiquettes_Details(C_DPE_Habitation_Type _type_bien, Etiquettes_Details_type_DATA type_donnees, int index)
        {
            return 0;
        }

        /// <summary>
        /// Afficher_etiquette takes the same parameters and returns void. Passing the PictureBox
        /// controls by ref lets the callee assign new controls to the caller's variables.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static Image Afficher_Resume_etiquette(C_DPE_Habitation_Type typeBien, C_DPE_Autres_Type_transaction_Valeur typeTransaction, double _valDpeEnergie, double _valDpeCo2, ref PictureBox Energie_Image, ref PictureBox CO2_Image, double _Valeur_Energie_base, double _Valeur_CO2_base, string titre_original, string titre_projection, bool Mode_Demonstration, etiquette_Type_affichage Type_Affichage_Etiquette, bool _Mode_ERE, bool Mode_DPEVierge)
        {
            return null;
        }

        /// <summary>
        /// masquerLesEtiquettes is optional and defaults to false, so calls that pass only the
        /// first fourteen arguments get false.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Afficher_etiquette(C_DPE_Habitation_Type typeBien, C_DPE_Autres_Type_transaction_Valeur typeTransaction, double _valDpeEnergie, double _valDpeCo2, ref PictureBox Energie_Image, ref PictureBox CO2_Image, double _Valeur_Energie_base, double _Valeur_CO2_base, string titre_original, string titre_projection, bool Mode_Demonstration, etiquette_Type_affichage Type_Affichage_Etiquette, bool _Mode_ERE, bool Mode_DPEVierge, bool masquerLesEtiquettes = false)
        {
        }

        /// <summary>
        /// _g is passed by ref here, so the callee may replace the caller's Graphics variable.
        /// Afficher_Fleches_CO2 takes its Graphics by value and cannot do that.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static Graphics Afficher_Fleches_energie(C_DPE_Habitation_Type typeBien, ref Graphics _g, double _valDpeEnergie, Fleches_Type_affichage Type_Fleches_Type_affichage, int[] position_texte_resultat, int decalage_image)
        {
            return null;
        }

        /// <summary>
        /// The int[] returned has the type that the arrow routines take as position_texte_resultat.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static int[] Determiner_position_etiquette_Energie(C_DPE_Habitation_Type typeBien, double _valDpeEnergie)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static Graphics Afficher_Fleches_CO2(C_DPE_Habitation_Type typeBien, bool dpe_Neuf_tertiaire, Graphics _g, double _valDpeCo2, Fleches_Type_affichage Type_Fleches_Type_affichage, int[] position_texte_resultat, int decalage_image)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static int[] Determiner_position_etiquette_Co2(C_DPE_Habitation_Type typeBien, double _valDpeCo2)
        {
            return null;
        }

        /// <summary>
        /// Has the same parameters as Afficher_Resume_etiquette, but returns nothing and has no
        /// masquerLesEtiquettes option.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Afficher_etiquette_dpe_Neuf_tertiaire(C_DPE_Habitation_Type typeBien, C_DPE_Autres_Type_transaction_Valeur typeTransaction, double _valDpeEnergie, double _valDpeCo2, ref PictureBox Energie_Image, ref PictureBox CO2_Image, double _Valeur_Energie_base, double _Valeur_CO2_base, string titre_original, string titre_projection, bool Mode_Demonstration, etiquette_Type_affichage Type_Affichage_Etiquette, bool _Mode_ERE, bool Mode_DPEVierge)
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static Graphics Afficher_Fleches_energie_dpe_Neuf_tertiaire(C_DPE_Habitation_Type typeBien, bool dpe_Neuf_tertiaire, Graphics _g, double _valDpeEnergie, Fleches_Type_affichage Type_Fleches_Type_affichage, int[] position_texte_resultat, int decalage_image)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static int[] Determiner_position_etiquette_Energie_Neuf_tertiaire(C_DPE_Habitation_Type typeBien, double _valDpeEnergie)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static Graphics Afficher_Fleches_CO2_dpe_Neuf_tertiaire(C_DPE_Habitation_Type typeBien, bool dpe_Neuf_tertiaire, Graphics _g, double _valDpeCo2, Fleches_Type_affichage Type_Fleches_Type_affichage, int[] position_texte_resultat, int decalage_image)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static int[] Determiner_position_etiquette_Co2_Neuf_tertiaire(C_DPE_Habitation_Type typeBien, double _valDpeCo2)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Determiner_Lettre_Fleches_energie(C_DPE_Habitation_Type typeBien, C_DPE_Autres_Type_transaction_Valeur typeTransaction, double _valDpeEnergie)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Determiner_Lettre_Fleches_CO2(C_DPE_Habitation_Type typeBien, C_DPE_Autres_Type_transaction_Valeur typeTransaction, double _valDpeCo2)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static C_Tracer_graphique_resultat Repartition_deperdition(string _Nom, string _Titre, double menuiseries, double mur, double plafond, double sol, double PontTermiques, double ventilation, double menuiseries_Surface, double mur_Surface, double plafond_Surface, double sol_Surface)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static C_Tracer_graphique_resultat Repartition_Type_usage(string _Nom, string _Titre, double Chauffage, double Ecs, double Climatisation, double Autres_usages)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static C_Tracer_graphique_resultat Repartition_Chauffage_ECS(string _Nom, string _Titre, double chauffage, double ecs)
        {
            return null;
        }

        /// <summary>
        /// Takes the same arguments as Repartition_deperdition, in the same order, plus
        /// surface_habitable at the end.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static C_Tracer_graphique_resultat Repartition_Performance(string _Nom, string _Titre, double menuiseries, double mur, double plafond, double sol, double PontTermiques, double ventilation, double menuiseries_Surface, double mur_Surface, double plafond_Surface, double sol_Surface, double surface_habitable)
        {
            return null;
        }

        /// <summary>
        /// ventilation comes last here, whereas in Repartition_deperdition it follows
        /// PontTermiques. Because all of these are doubles, passing the arguments in the other
        /// routine's order compiles but swaps the values.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Repartition_deperdition_maisonette(string _dpeBatiment, PictureBox _Picture_Perfo, double menuiseries, double mur, double plafond, double sol, double PontTermiques, double menuiseries_Surface, double mur_Surface, double plafond_Surface, double sol_Surface, double ventilation)
        {
        }

        /// <summary>
        /// _Picture_Perfo is passed by ref and the coordinates are floats, unlike the int[]
        /// positions the arrow routines use.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static void Cadre_text_picture_maison(ref PictureBox _Picture_Perfo, string _text, float _X, float _Y)
        {
        }

        /// <summary>
        /// This and the two methods below are private instance methods, so they are reached only
        /// through a C_Etiquette_DPE instance, which the public parameterless constructor allows.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private double Repartition_deperdition_Rendement_Couleur(double pourcentage)
        {
            return 0;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private double Repartition_deperdition_Couleur(double pourcentage)
        {
            return 0;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private double Repartition_deperdition_Couleur_par_metre(double pourcentage)
        {
            return 0;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        static C_Etiquette_DPE()
        {
            // The four Environment.NewLine arguments fill placeholders {0} to {3}. A placeholder
            // above {3} in the resource text makes string.Format throw, which in a static
            // constructor becomes a TypeInitializationException and makes every static member of
            // the class unusable.
            ETIQUETTE_INACCESSIBLE_SANS_ENVOI_ADEME = string.Format(LCIndex_Resources.get_Resource("L->180f", Array.Empty<object>()), Environment.NewLine, Environment.NewLine, Environment.NewLine, Environment.NewLine);
            Afficher_Resume_etiquette_g = null;
            Afficher_Resume_etiquette_imgShow = null;
            Afficher_etiquette_g = null;
            Afficher_etiquette_imgShow = null;
            Afficher_Fleches_energie_fleche1 = null;
            Afficher_etiquette_dpe_Neuf_tertiaire_g = null;
            Afficher_etiquette_dpe_Neuf_tertiaire_imgShow = null;
            Cadre_text_picture_maison_g = null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public C_Etiquette_DPE()
        {
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static Bitmap Icones_specifiques(string types_images)
        {
            return null;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static double Valeur_tronquee_Sauf_entre_0_et_1(double _Valeur)
        {
            return 0;
        }
    }
}
