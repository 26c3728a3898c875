using Torlavo.DPE_Envoie_ADEME.Propriétés;
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Drawing.Imaging;
using System.Windows.Forms;

namespace Torlavo.Fonction_Communes
{
	/// <summary>
	/// Every member is static, so the class serves only as a container for shared helpers and
	/// carries no per-instance state.
	/// </summary>
	public sealed class Mdl_Fonction_Communes
    {

		/// <summary>
		/// Members without an explicit value are numbered from zero in declaration order, so
		/// _Zone_echange is 0 and _Zone_WEBDAV is 5. Racine is pinned to 999, which keeps it apart
		/// from that run if more zones are inserted before it.
		/// </summary>
		public enum Nom_Repertoire_Temporaire_Type
		{
			/// <summary>
			/// Inserting a member here renumbers every following zone except Racine. Any stored or
			/// compared integer value of a zone would then point at a different folder.
			/// </summary>
			_Zone_echange,
			_Zone_ERNMT,
			_Zone_Impression,
			_Zone_ExportsXLS,
			_Zone_ExportsPara,
			_Zone_WEBDAV,
			/// <summary>
			/// Because 999 is set explicitly, casting an integer outside 0 to 5 and other than 999
			/// to this enum still compiles, but it matches no named zone.
			/// </summary>
			Racine = 999
		}

		#region  ========================= DIVERS ".NET" =========================
		/// <summary>
		/// Proxyfication de Clipboard.Clear()
		/// </summary>
		public static void Clipboard_Clear() { }
        /// <summary>
        /// Copie un texte dans le presse-papiers.
        /// </summary>
        /// <param name="Texte_a_copier">Le Texte à copier dans le presse-papiers.</param>
        public static void Clipboard_SetText(string Texte_a_copier) { }
        /// <summary>
        /// Récupère une image depuis le presse-papiers.
        /// </summary>
        /// <returns>L'image, si elle est présente ; sinon, Null.</returns>
        public static Image Clipboard_GetImage() { return null; }
        /// <summary>
        /// Vérifie si le presse-papiers contient une image.
        /// </summary>
        /// <returns>True, si le presse-papiers contient une image ; sinon, False.</returns>
        public static bool Clipboard_ContainsImage() { return true; }
        #endregion

        #region ========================= CONVERSION "VB6" =========================
        /// <summary>
        /// Convertit un entier en caractère ASCII correspondant.
        /// </summary>
        /// <param name="_ascii___65_pour_A___97_pour_a">L'entier à convertir en caractère ASCII.</param>
        /// <returns>Le caractère ASCII correspondant à l'entier fourni.</returns>
        public static string Integer_To_ASCII(int _ascii___65_pour_A___97_pour_a) { return null; }

        /// <summary>
        /// Convertit un caractère ASCII en sa valeur entière correspondante.
        /// </summary>
        /// <param name="_ascii___A_pour_65___97_pour_a">Le caractère ASCII à convertir en entier.</param>
        /// <returns>L'entier correspondant au caractère ASCII fourni.</returns>
        public static int ASCII_To_Integer(string _ascii___A_pour_65___97_pour_a) { return 0; }

        #endregion

        #region ========================= REPERTOIRES TEMPORAIRES =========================
        /// <summary>
        /// Génère un nom de répertoire temporaire unique pour une zone d'échanges.
        /// </summary>
        /// <param name="_Type">Le type de zone pour lequel le nom du répertoire est généré.</param>
        /// <returns>Le chemin d'accès complet du répertoire temporaire.</returns>
        public static string Nom_Repertoire_Temporaire_unique_zone_echange(Nom_Repertoire_Temporaire_Type _Type)
        {
            // <temp>\TORLAVO is the root (Racine); each call names a new folder under the zone's own.
            string racine = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "TORLAVO");
            if (_Type == Nom_Repertoire_Temporaire_Type.Racine) return racine;
            return System.IO.Path.Combine(racine, _Type.ToString().TrimStart('_'), System.Guid.NewGuid().ToString("N"));
        }
        #endregion

        #region  ========================= SWITCH =========================

        /// <summary>
        /// The two string parameters are positional and share a type, so swapping the tested field
        /// and the substitute still compiles.
        /// </summary>
        public static string Switch_Remplacer_si_Vide(string champs_a_tester, string Champs_de_substitution) { return null; }

        #endregion

        #region  ========================= EXPLODE =========================

        /// <summary>
        /// The empty-line option defaults to true, so callers that omit it get that behaviour
        /// without saying so.
        /// </summary>
        public static List<string> Explode_Split(string chaine_caractere_a_splitter, string separateur, bool Supprimer_lignes_vides = true) { return null; }

		/// <summary>
		/// This shares its parameter list with Explode_Split, so choosing between the plain and
		/// RegExp versions is decided only by the method name.
		/// </summary>
		public static List<string> Explode_Split_RegExp(string chaine_caractere_a_splitter, string separateur, bool Supprimer_lignes_vides = true) { return null; }


		/// <summary>
		/// Overload resolution picks the string version below whenever the argument's static type
		/// is string. This object version is reached only for other types, or for a string typed as
		/// object.
		/// </summary>
		public static string get_Value_String(object valeur) { return null; }

		/// <summary>
		/// A string passed through a variable typed as object skips this overload and goes to the
		/// object version above.
		/// </summary>
		public static string get_Value_String(string valeur) { return null; }

		/// <summary>
		/// Explose un string en un tableau de val
		/// </summary>
		public static List<double> Explode_Split_Dbl(string chaine_caractere_a_splitter, string separateur) { return null; }

        #endregion

        #region  ======================= UTILE A VB.NET =======================
        /// <summary>
        /// Remplace la vieille méthode VB6 qui ajoutait un retour à la ligne dans un text multiligne à sa fin
        /// </summary>
        public static string ligne_ajouter() { return null; }

        #endregion

        #region  ========================= FILTRE STRING =========================

        /// <summary>
        /// Si un variable vaux nothing, elle est remplacé pas du texte vide
        /// </summary>
        public static string Filtre_string_Nothing(object _string)
		{
			return _string == null || _string is DBNull ? "" : _string.ToString();
		}


        /// <summary>
        /// Sauvegarde en local sur le PC un fichier PDF virgine de 1 page
        /// </summary>
        public static void Enregistrer_PDF_Vierge(string _Chemin_du_fichier_a_sauvegarder) { }

        /// <summary>
        /// These two fields are static, so one last-click record is shared by every form and
        /// control in the process. A click on one control is compared against whatever control was
        /// clicked last, anywhere in the tool.
        /// </summary>
        static double Presence_2_clics_trop_rapide_DernierTimer_Click = 0;
		/// <summary>
		/// This starts as the empty string, so before any click is recorded no control name can be
		/// equal to it unless a control's own name is empty.
		/// </summary>
		static string Presence_2_clics_trop_rapide_Nom_dernier_control = "";

		/// <summary>
		/// The name keeps the VB constant it mirrors. The returned text is produced here, not by a
		/// VB runtime.
		/// </summary>
		public static string vbcr_vbnet() { return "\r\n"; }

		public static string vbTab_vbnet() { return "\t"; }

		public static string Imp_vbCR(string variable) { return null; }

		/// <summary>
		/// The name refers to the '#' character ("dièse"). It works on a single string.
		/// </summary>
		public static string Filtre_champs_Diez(string variable) { return null; }

		/// <param name="carractere_vide">Si la chaine entrée est vide, si vide retourne vide</param>
		public static string substring_right(string variable, int nb_caracteres, string carractere_vide = " ")
		{
			if (string.IsNullOrEmpty(variable))
				return carractere_vide;
			nb_caracteres = Math.Max(0, Math.Min(nb_caracteres, variable.Length));
			return variable.Substring(variable.Length - nb_caracteres);
		}

		/// <summary>
		/// The count is an int, so a negative value can be passed in. Callers should not assume it
		/// is rejected at compile time.
		/// </summary>
		public static string Valeur_tronquee_string(string variable, int nb_caracteres) { return null; }

		/// <summary>
		/// The padding character defaults to a single space, shared with substring_right and
		/// substring_mid.
		/// </summary>
		public static string substring_left(string variable, int nb_caracteres, string carractere_vide = " ")
		{
			if (string.IsNullOrEmpty(variable))
				return carractere_vide;
			return variable.Substring(0, Math.Max(0, Math.Min(nb_caracteres, variable.Length)));
		}

		/// <summary>
		/// The start position is zero-based, as the parameter name says, and is separate from the
		/// length argument.
		/// </summary>
		public static string substring_mid(string variable, int caracteres_debut_base0, int nb_caracteres, string carractere_vide = " ")
		{
			if (string.IsNullOrEmpty(variable))
				return carractere_vide;
			int debut = Math.Max(0, Math.Min(caracteres_debut_base0, variable.Length));
			return variable.Substring(debut, Math.Max(0, Math.Min(nb_caracteres, variable.Length - debut)));
		}

		#endregion

		#region  ========================= CHAMPS BOOLEEN =========================
		/// <summary>
		/// The result is a plain bool, so this cannot report that the text was unreadable as a
		/// boolean.
		/// </summary>
		public static bool Conversion_String_To_Boolean(string variable) { return true; }

		public static string Conversion_Boolean_to_String(bool chk_Checked) { return null; }

		/// <summary>
		/// The separator defaults to a comma followed by a space.
		/// </summary>
		public static string String_Concat(List<string> _liste_string, string _separateur = ", ") { return null; }

		/// <summary>
		/// The CheckBox is passed by ref, so the method may replace the caller's reference as well
		/// as change its state.
		/// </summary>
		public static void Conversion__String_To_CheckBox_Chk(ref CheckBox chk_Checked, string variable) { }

		/// <summary>
		/// The result comes back through the ref string rather than a return value, so the caller's
		/// variable must be assigned before the call.
		/// </summary>
		public static void Conversion__CheckBox_Chk_To_String(CheckBox chk_Checked, ref string _Resultat) { }

		/// <summary>
		/// Affiche le nom de la fonction pour implementer une fonction à positionner
		/// </summary>
		public static void Todo(bool afficher_erreur = true, string _Justificatif_a_afficher = "") { }
        #endregion

        #region  ========================= FILTRE AVANCEE - RND 169 =========================

        /// <summary>
        /// This returns an array of strings rather than chars, so each element is a string holding
        /// the letters of the input.
        /// </summary>
        public static string[] Transformer_mot_en_tableau_de_lettre(string Chaine) { return null; }

		/// <summary>
		/// The array is passed by ref, so the method may hand back a different array, including one
		/// of another length. Callers should re-read the variable afterwards rather than keep an
		/// old reference.
		/// </summary>
		public static void supprimer_dans_liste(ref string[] _ignoreList, string champ_a_supprimer) { }

		/// <summary>
		/// ''' Créer une chaine de liste non doublon unique a partir d'une chaine séparée par un separateur à la fin, supprime aussi les separateurs en doublons
		/// ''' </summary>
		public static string creer_liste_champs_uniques(string text_complet, string separateur) { return null; }

		/// <summary>
		/// This is the de-duplicating counterpart of Ajouter_text_avec_doublons below. Both take
		/// the same three strings in the same order.
		/// </summary>
		public static string Ajouter_text_sans_doublons(string text_complet, string text_a_ajouter, string separateur) { return null; }

		public static string Ajouter_text_avec_doublons(string text_complet, string text_a_ajouter, string separateur) { return null; }

		/// <summary>
		/// Both field-name parameters are strings next to each other, so their order matters and
		/// the compiler will not catch a swap. The int argument selects which field is wanted.
		/// </summary>
		public static string Filtre_Separation_donnes(string valeur_de_champs, string permier_champ, string deuxieme_champ, int num_champ) { return null; }

		public static string Filtre_Caractere_UurlDecode(string T) { return null; }

		public static string Filtre_Caractere_JSON_Decode(string texte) { return null; }

		public static string Filtre_Caractere_HTML_Decode(string texte) { return null; }

		/// <summary>
		/// Vérifie et formate une chaîne pour l'utiliser dans un nom de fichier de l'utilisateur
		/// </summary>
		/// <param name="Str">La chaîne d'entrée à vérifier et formater.</param>
		/// <returns>Une chaîne formatée pour être utilisée dans un nom de fichier de l'utilisateur.</returns>
		// ''' <example>
		// '''  Dim nomDeFichierFormate As String = Filtre_Champs_nom_fichier_etendue("Exemple de chaîne avec caractères non valides: | \ : ; * ?y")
		// '''  Ainsi, "Exemple de chaîne avec caractères non valides: | \ : ; * ?y" deviendra "Exemple de chaîne avec caractères non valides__".
		// ''' </example>
		public static string Filtre_Champs_nom_fichier_etendue(string Str, string caractere_remplacement = "_") { return null; }

		/// <summary>
		/// Vérifie et formate une chaîne pour l'utiliser dans un nom de fichier de l'utilisateur
		/// </summary>
		/// <param name="Str">La chaîne d'entrée à vérifier et formater.</param>
		/// <returns>Une chaîne formatée pour être utilisée dans un nom de fichier de l'utilisateur.</returns>
		/// <example>
		///  Dim nomDeFichierFormate As String = Filtre_Champs_nom_fichier_etendue("Exemple de chaîne avec caractères non valides: | \ : ; * ?y")
		///  Ainsi, "Exemple de chaîne avec caractères non valides: | \ : ; * ?y" deviendra "Exemple_de_chaine_avec_caracteres_non_valides"
		/// </example>
		public static string Filtre_Champs_nom_fichier_Stict(string Str, string caractere_remplacement = "_") { return null; }


		
		/// <summary>
		/// The replacement text defaults to an underscore, like the other file-name filters in this
		/// region.
		/// </summary>
		public static string Filtre_Champs_nom_fichier_Operateur_Diag(string valeur_de_champs, string caractere_remplacement = "_") { return null; }

		public static string Filtre_Champs_nom_fichier_grossier(string valeur_de_champs, string caractere_remplacement = "_") { return null; }

		public static string Filtre_Caracteres_num_devis_facture_dossier(string valeur_de_champs) { return null; }

		public static string Filtre_Caracteres_num_devis_facture_dossier_Pour_BanirCloud(string valeur_de_champs) { return null; }

		public static string Filtre_Trim_Avance(string valeur_de_champs) { return null; }

		/// <summary>
		/// ''' Permet de vérifier qu'il y a des retours lignes et rechange la valeur par référence dans la fonction pour remplacer si nécessaire
		/// ''' </summary>
		public static bool Tester_presence_Retour_ligne_tr(ref string valeur_de_champs) { return true; }

		/// <summary>
		/// Unlike Tester_presence_Retour_ligne_tr above, this takes the string by value, so the
		/// caller's variable is never changed.
		/// </summary>
		public static bool Tester_presence_Retour_ligne(string valeur_de_champs) { return true; }

		public static string UppercasePhrase(string texte) { return null; }

		public static string Filtre_Supression_Diez_trim_end(string valeur_de_champs) { return null; }

		public static string Filtre_Supression_virgules_trim(string valeur_de_champs) { return null; }

		public static string Filtre_Suppression_double_espaces(string valeur_de_champs) { return null; }

		/// <summary>
		/// Si l'expression n'a pas le nombre de caractères souhaité par parametre on l'ajoute..
		/// </summary>
		public static string String_minimum(string Expression, int nb_caracteres, string carractere_vide, bool _Caractere_vide_au_debut = false) { return null; }

		/// <summary>
		/// Si l'expression dépasse le nombre de caractères par parametre on la reduit par la droite..
		/// </summary>
		public static string String_maximum(string Expression, int nb_caracteres) { return null; }

		public static string protection_string(string Expression) { return null; }

		public static string Supprimer_partie_de_champs(string Expression, string champs_a_supprimer) { return null; }

		/// <summary>
		/// Fonction de formatage an mise en forme du poids des documents
		/// </summary>
		public static string Format_String_Mo_Ko_O_Poids_Fichier(double _valeur_en_octet) { return null; }

		/// <summary>
		/// Hours, minutes and seconds are separate doubles, so fractional or out-of-range parts
		/// such as 90 minutes can be passed in.
		/// </summary>
		public static string Format_String_Duree_H_M_S(double _houres, double _Minutes, double _Seconds) { return null; }

		/// <summary>
		/// The string overload further down has the same name. A double argument selects this one
		/// and a string argument selects the other.
		/// </summary>
		public static string Format_chiffre_visuel_str(double Expression, bool valeur_exacte) { return null; }

		public static bool Tester_premiere_lettre_voyelle(string Expression) { return true; }

		public static string Format_chiffre_visuel_str(string Expression, bool valeur_exacte) { return null; }

		/// <summary>
		/// Fonction pour suuporter les virgule français et siono les points single entrée
		/// </summary>
		public static string Format_chiffre_VB6_str(double Expression, string typ) { return null; }

		/// <summary>
		/// This is the string counterpart of the double overload above. A numeric literal argument
		/// binds to the double version.
		/// </summary>
		public static string Format_chiffre_VB6_str(string Expression, string typ) { return null; }

		public static string valeur_du_combo(ComboBox _combobox) { return null; }

		/// <summary>
		/// The Point overload and the X/Y overload take the same coordinates in two shapes. Both
		/// return an int.
		/// </summary>
		public static int Point_to_integer(Point _pt) { return 0; }

		/// <summary>
		/// Two ints bind here rather than to the Point version.
		/// </summary>
		public static int Point_to_integer(int _X, int _Y) { return 0; }

		// ''' <summary>
		// '''  Bascule le type d'écriture d'un champs sur certains champs clées...
		// ''' </summary>
		public static void Mettre_en_forme_Txt_En_Num_Tel(ref TextBox sender, Keys _Key, string pattern_tel_a_appliquer) { }

		/// <summary>
		/// The lower-case name sits alongside Math.Round, so callers must name this class to reach
		/// it.
		/// </summary>
		public static double round(double Expression, int decimale) { return 0; }

		/// <summary>
		/// Gérer pour double visuel de type 1 208 410.25
		/// </summary>
		public static string Format_chiffre_visuel_dbl(double Expression, bool valeur_exacte) { return null; }

		public static bool Tester_champ_numerique_dbl(string Expression, bool zero_autorise)
		{
			if (string.IsNullOrWhiteSpace(Expression))
				return false;
			double valeur;
			if (!double.TryParse(Expression.Trim().Replace(" ", "").Replace(",", "."), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out valeur))
				return false;
			return zero_autorise || valeur != 0;
		}

		public static bool Tester_champ_numerique_dbl_couleur(Control composant, bool zero_autorise) { return true; }

		/// <summary>
		/// This extends the check above with a flag for empty input. Zero and empty are controlled
		/// separately.
		/// </summary>
		public static bool Tester_champ_numerique_dbl_couleur_option_vide(Control composant, bool zero_autorise, bool vide_autorise) { return true; }

		/// <summary>
		/// The third flag adds a condition that can force the outcome. The argument order is zero,
		/// then empty, then the condition.
		/// </summary>
		public static bool Tester_champ_numerique_dbl_couleur_Condition_Tjs(Control composant, bool zero_autorise, bool vide_autorise, bool condition_toujours_vrai) { return true; }


		/// <summary>
		/// The condition flag defaults to false, so callers that omit it do not force the outcome.
		/// </summary>
		public static bool Tester_champ_Vide_ou_neant_couleur(Control composant, bool condition_toujours_vrai = false) { return true; }

		public static string Filtre_Champs_supprimer_caractere_dans_le_but_de_comparer(string Str) { return null; }

		public static bool Tester_champ_vide_ou_neant(string Expression) { return true; }

		public static bool Champ_non_Neant_ou_vide(string champs_a_verifier) { return true; }

		/// <summary>
		/// The position counts from zero, and the length defaults to one character.
		/// </summary>
		public static string sel_caractere(string txt_source, int postion_caraceter_partant_de_zero, int nb_caracteres = 1) { return null; }

		public static bool Verif_Couleur_identiques(Color _Couleur1, Color _Couleur2) { return true; }

		public static bool Verif_si_champ_contient(string champs_a_verifier, string variable_a_trouver)
		{
			if (string.IsNullOrEmpty(champs_a_verifier) || string.IsNullOrEmpty(variable_a_trouver))
				return false;
			return champs_a_verifier.Contains(variable_a_trouver);
		}

		

		/// <summary>
		/// The RegExp version shares its parameter list with Verif_si_champ_contient, so only the
		/// name tells the two apart.
		/// </summary>
		public static bool Verif_si_champ_contient_RegExp(string champs_a_verifier, string variable_a_trouver) { return true; }


		/// <summary>
		/// ''' Retourne Vrai Si deux texte sont approximatif avec des suppression sur les espaces et interligne.
		/// ''' </summary>
		public static bool Verifier_Champ_Approx_Egale(string champs_a_verifier_1, string champs_a_verifier_2) { return true; }

		/// <summary>
		/// ''' Retourne Vrai si deux texte sont approximatif avec suppression des Espaces, des interlignes et des accents.
		/// ''' </summary>
		public static bool Verifier_Champ_Approx_Egale_sans_accents(string champs_a_verifier_1, string champs_a_verifier_2) { return true; }

		/// <summary>
		/// Detecte si un critère de sélection est présent dans un critère de sélection multiple "RP OR RPrincipale"..
		/// </summary>
		/// <param name="champs_a_verifier">Exemple : "RP"</param>
		/// <param name="variable">Exemple : "RP OR RPrincipale"</param>
		/// <param name="separateur_ou">Exemple : " OR "</param>
		public static bool Verif_si_champ_contient_multicritere(string champs_a_verifier, string variable, string separateur_ou) { return true; }

			/// <param name="champs_a_verifier">Exemple : "RP"</param>
			/// <param name="variable">Exemple : "RP OR RPrincipale"</param>
			/// <param name="separateur_et">Exemple : " OR "</param>
		public static bool Verif_si_champ_contient_multicritere_ET(string champs_a_verifier, string variable, string separateur_et) { return true; }

		/// <summary>
		/// Trimming is on by default, because Pas_de_Trim defaults to false. Callers pass true to
		/// keep surrounding spaces.
		/// </summary>
		public static string Extraire_parie_1_champ(string Str, string separateur, bool Pas_de_Trim = false)
		{
			// The part before the first separator, the whole text when there is none.
			Str = Str ?? "";
			int pos = string.IsNullOrEmpty(separateur) ? -1 : Str.IndexOf(separateur, StringComparison.Ordinal);
			string partie = pos < 0 ? Str : Str.Substring(0, pos);
			return Pas_de_Trim ? partie : partie.Trim();
		}

		public static string Extraire_parie_2_champ(string Str, string separateur, bool Pas_de_Trim = false)
		{
			// The part after the first separator, "" when there is none.
			Str = Str ?? "";
			int pos = string.IsNullOrEmpty(separateur) ? -1 : Str.IndexOf(separateur, StringComparison.Ordinal);
			string partie = pos < 0 ? "" : Str.Substring(pos + separateur.Length);
			return Pas_de_Trim ? partie : partie.Trim();
		}

		/// <summary>
		/// The part number is passed as an int, next to the same trim option as the first and
		/// second part helpers.
		/// </summary>
		public static string Extraire_parie_x_champ(string Str, string separateur, int nPartie, bool Pas_de_Trim = false) { return null; }

		public static string Extraire_parie_1_champ_partant_de_la_fin(string Str, string separateur)
		{
			// The part before the last separator, the whole text when there is none.
			Str = Str ?? "";
			int pos = string.IsNullOrEmpty(separateur) ? -1 : Str.LastIndexOf(separateur, StringComparison.Ordinal);
			return pos < 0 ? Str : Str.Substring(0, pos);
		}

		public static string Extraire_parie_2_champ_partant_de_la_fin(string Str, string separateur)
		{
			// The part after the last separator, "" when there is none.
			Str = Str ?? "";
			int pos = string.IsNullOrEmpty(separateur) ? -1 : Str.LastIndexOf(separateur, StringComparison.Ordinal);
			return pos < 0 ? "" : Str.Substring(pos + separateur.Length);
		}

		public static string Extraire_Pays(string Str) { return null; }

		public static string Remplacer_les_doubles_enter(string Str) { return null; }

		public static string Extraire_e_mail(string Str) { return null; }

		/// <summary>
		/// Extrait les e-mails d'une chaîne et les ajoute à une liste.
		/// </summary>
		/// <param name="Str">La chaîne à partir de laquelle extraire les e-mails.</param>
		/// <param name="_liste_emails_deja_presente">La liste à laquelle ajouter les e-mails trouvés.</param>
		/// <returns>La liste mise à jour avec les nouveaux e-mails.</returns>
		public static List<string> Extraire_e_mail_liste(string Str, List<string> _liste_emails_deja_presente) { return null; }

		public static string Supprimer_Pays(string Str) { return null; }

		public static string Mettre_un_simple_retour_fn(string texte_a_remplacer) { return null; }

		public static string Supprimer_retour_ligne_fn(string texte_a_remplacer, string Separateur = " ") { return null; }

		/// <summary>
		/// The return type is int, so counts are bounded by int range.
		/// </summary>
		public static int Compter_nb_occurence_texte(string texte_a_remplacer, string texte_a_chercher) { return 0; }

		/// <summary>
		/// Case sensitivity defaults to true.
		/// </summary>
		public static string Remplacer(string texte_a_remplacer, string v1, string v2, bool Case_Sensitive = true)
		{
			if (string.IsNullOrEmpty(texte_a_remplacer) || string.IsNullOrEmpty(v1))
				return texte_a_remplacer ?? "";
			if (Case_Sensitive)
				return texte_a_remplacer.Replace(v1, v2 ?? "");
			return System.Text.RegularExpressions.Regex.Replace(texte_a_remplacer, System.Text.RegularExpressions.Regex.Escape(v1), (v2 ?? "").Replace("$", "$$"), System.Text.RegularExpressions.RegexOptions.IgnoreCase);
		}

		/// <summary>
		/// Case sensitivity defaults to true here as well, matching Remplacer.
		/// </summary>
		public static string Remplacer_RegExp(string texte_a_remplacer, string v1, string v2, bool Case_Sensitive = true) { return null; }

		/// <summary>
		/// ''' Retourne le vbcr a partir des caractère spécial /r/n
		/// ''' </summary>
		public static string Mettre_un_retour_charriot_fn(string texte_a_remplacer) { return null; }

		#endregion

		#region  ================================= TEXT BOX =================================
		/// <summary>
		/// Fonction de nettoyage de base des champs issu de l'IHM WEB
		/// </summary>
		public static string Filtre_Champs_WEB(string Str) { return null; }

		/// <summary>
		/// Filtre l'entrée caractère par caractère pour garder seulement ceux qui sont dans les caractères autorisés
		/// La recherche du caractere DEPUIS RPPITRQ est "Recherche "CARACTERES PERMIS""As Boolean
		/// </summary>
		/// <param name="Str">La chaine à filtrer</param>
		public static string Filtre_Champs_Uniquement_0_9(string Str, string caractere_remplacement = "") { return null; }

		/// <summary>
		/// The replacement defaults to the empty string, so unless a replacement is given, filtered
		/// characters are dropped rather than substituted.
		/// </summary>
		static public string Filtre_Champs_Uniquement_Chiffre_et_lettres(string Str, string caractere_remplacement = "") { return null; }

		/// <summary>
		/// ''' Filtre l'entrée caractère par caractère pour garder seulement ceux qui sont dans les caractères autorisés
		/// ''' La recherche du caractere DEPUIS RPPITRQ est "Recherche "CARACTERES PERMIS""As Boolean
		/// ''' </summary>
		/// ''' <param name="Str">La chaine à filtrer</param>
		static public string Filtre_Champs_Uniquement_Chiffre_et_lettres_tirait(string Str, string caractere_remplacement = "") { return null; }

		/// <summary>
		/// ''' Filtre l'entrée caractère par caractère pour garder seulement ceux qui sont dans les caractères autorisés
		/// ''' La recherche du caractere DEPUIS RPPITRQ est "Recherche "CARACTERES PERMIS""As Boolean
		/// ''' </summary>
		/// ''' <param name="Str">La chaine à filtrer</param>
		static public string Filtre_Champs_Uniquement_Chiffre_et_lettres_tirait_slash(string Str, string caractere_remplacement = "") { return null; }

		/// <summary>
		/// ''' Retourne que les caractères indiqués en entrée avec les champs_de_remplacement remplacement
		/// ''' </summary>
		static public string Filtre_Champs_Uniquement_certain_caracteres(string Str_a_traiter, string caractere_remplacement, string Caracteres_autorises, bool Remplacer_accents, bool Remplacer_saut_lignes, ref string _champs_filtres) { return null; }

		/// <summary>
		/// ''' Filtre l'entrée caractère par caractère pour garder seulement ceux qui sont dans les caractères autorisés
		/// ''' La recherche du caractere DEPUIS RPPITRQ est "Recherche "CARACTERES PERMIS""As Boolean
		/// ''' </summary>
		/// ''' <param name="Str">La chaine à filtrer</param>
		/// https://fr.wikipedia.org/wiki/ISO/CEI_8859-1#cite_note-book-4
		static public string Filtre_Champs_Uniquement_Caractere_Windows_Clavier(string Str, string champs_de_remplacement, bool Autoriser_retour_ligne, bool Autoriser_Tabulation) { return null; }

		/// <summary>
		/// Filtre l'entrée caractère par caractère pour garder seulement ceux qui sont dans les caractères autorisés
		/// La recherche du caractere DEPUIS RPPITRQ est "Recherche "CARACTERES PERMIS""As Boolean
		/// </summary>
		/// <param name="Str">La chaine à filtrer</param>
		/// https://fr.wikipedia.org/wiki/ISO/CEI_8859-1
		static public string Filtre_Champs_Uniquement_Caractere_Windows_Clavier_Strict(string Str, string champs_de_remplacement, bool Autoriser_retour_ligne, bool Autoriser_Tabulation) { return null; }

		/// <summary>
		///  Le texte filtré par cette fonction est utilisable inséré dans un document Word sans mise en forme supplémentaire
		/// </summary>
		static public string Filtre_Champs_Uniquement_Caractere_Windows_Clavier_Utilisable_dans_Word(string Str, string champs_de_remplacement) { return null; }

		/// <summary>
		/// This overload takes no replacement argument, unlike the other Windows keyboard filters
		/// above.
		/// </summary>
		static public string Filtre_Champs_Uniquement_Caractere_Windows_Sans_Accents(string Str) { return null; }

		static public string Filtre_Champs_Uniquement_Chiffre_et_lettres_avec_espaces(string Str) { return null; }

		#endregion

		#region  ================================= ALGEBRES =================================

		/// <summary>
		/// Netoyage des données pour l'envoi WEB
		/// </summary>
		public static string Netoyage_WEB(string Expression) { return null; }

		/// <summary>
		/// It takes only the string, with no option to keep some accents.
		/// </summary>
		public static string Netoyage_Supprimer_Accents(string chaine) { return null; }

		public static string Remplacer_upper_and_lower(string chaine, string avant, string apres) { return null; }

		/// <summary>
		/// The second flag chooses a display-oriented result for list views. The input is typed
		/// object, so any value can be passed.
		/// </summary>
		public static string Filtrage_rst_null(object varable, bool mode_jolie_affichage_listview) { return null; }

		/// <summary>
		/// Both the row and the column name are required. The column is looked up by name, not by
		/// index.
		/// </summary>
		public static string Filtrage_dt_null(DataRow _ligne, string nom_champ) { return null; }

		public static string Selectionner_la_premiere_et_la_deuxieme_partie_du_champ(string Str) { return null; }

		public static string Selectionner_la_premiere_partie_du_champ(string Str) { return null; }

		public static string Selectionner_la_Deuxieme_partie_du_champ(string Str) { return null; }

		/// <summary>
		///  Renvoi la premiere lettre de l'expression sélectionnée en majuscule
		/// </summary>
		public static string premiere_lettre_MAJ(string champs_a_verifier) { return null; }

		#endregion

		#region  ================================= CHIFFRES EN LETTRES =================================

		/// <summary>
		/// The parameter takes text, not a number, so the caller formats the amount before the
		/// call.
		/// </summary>
		public static string ChiffresVersLettres(string StrEuro) { return null; }

		public static string ChiffresVersLettresEN(string StrEuro) { return null; }

		#endregion

		#region  ================================= MDL_Fonction_Communes_V1 =================================
		public static bool verifier_champ_vide(string champs_a_verifier) { return true; }

		public static string Supprimer_les_lettres_txt(string Str) { return null; }

		/// <summary>
		/// This returns a double, while Supprimer_les_lettres_txt above returns the filtered text
		/// as a string.
		/// </summary>
		public static double Supprimer_les_lettres(string Str) { return 0; }

		public static string Supprimer_les_chiffres(string Str) { return null; }

		public static double Supprimer_les_lettres_dans_une_phrase_pour_recuperer_le_debut(string Str) { return 0; }

		public static string Supprimer_les_lettres_dans_une_phrase_pour_recuperer_le_debut_string(string Str) { return null; }

		/// <summary>
		/// shared_text_calculatrice
		/// </summary>
		/// <param name="text_en_cours_de_modification">Champs remplissable</param>
		public static string Fonction_pave_calculatrice(string nom_bouton, ref TextBox text_en_cours_de_modification) { return null; }

		/// <summary>
		/// This is private and takes the TextBox by ref, so only the keypad helpers in this class
		/// can call it.
		/// </summary>
		private static void Fonction_pave_calculatrice_selstartFin(ref TextBox text_en_cours_de_modification) { }

			/// <summary>
			/// This is private as well and works on the same ref TextBox as the keypad routine.
			/// </summary>
			private static void Fonction_pave_calculatrice_set_avec_conservation_selstart(ref TextBox text_en_cours_de_modification, string resultat_a_afficher) { }

		#endregion

		#region  ================================= FORMAT DOUBLE (PRIX) =================================
		/// <summary>
		/// Retourne un format de prix base français avec espéce et/ou décimales
		/// </summary>
		public static double Format_nombre_prix(double valeur_temp, int nb_decimales = 2) { return 0; }

		/// <summary>
		/// This is exposed as a method rather than a constant, so the symbol is obtained at each
		/// call.
		/// </summary>
		public static string SymboleDecimale() { return null; }

		public static string Format_nombre_to_String(double valeur_temp) { return null; }

		/// <summary>
		/// Decimals are not forced by default.
		/// </summary>
		public static string Format_nombre_prix_avec_symbole_moneraire(string valeur_temp, bool Forcer_decimales = false) { return null; }

		/// <summary>
		/// Two decimals are the default, and showing cents is off unless asked for.
		/// </summary>
		public static string Format_nombre_prix_avec_espaces(double valeur_temp, int nb_decimales = 2, bool Forcer_affichages_centimes = false) { return null; }

		/// <summary>
		/// This takes a two-dimensional string array. Rows and columns are reported by separate
		/// methods.
		/// </summary>
		public static int Array_Nb_lignes(string[,] _array) { return 0; }

		public static int Array_Nb_colonnes(string[,] _array) { return 0; }

		/// <summary>
		/// An int overload exists for the column count, so int and string arrays resolve to
		/// different methods.
		/// </summary>
		public static int Array_Nb_colonnes(int[,] _array) { return 0; }

		/// <summary>
		/// The array is passed by ref and both sizes are given as zero-based upper bounds, as the
		/// parameter names say. For example, 2 and 3 name the last row and the last column, not the
		/// counts.
		/// </summary>
		public static void Array_Redim(ref string[,] _array, int _nb_lignes_base0, int nb_colonnes_base0) { }

		#endregion

		#region  ================================= MDL_MenuContextuel =================================
		/// <summary>
		/// Il faut appeler cette fonction en première
		/// </summary>
		public static List<Control> New_list_Ctrl(Control[] _Array) { return null; }


		/// <summary>
		/// Conversion factice pour mettre un dt dans un ds
		/// </summary>
		public static DataSet Table_dans_ds(DataTable _dt) { return null; }

		/// <summary>
		/// The menu is passed by ref and the label defaults to the empty string.
		/// </summary>
		public static void Ajouter_Interligne(ref ContextMenuStrip _menu, string _Texte = "") { }

		#endregion

		#region  ============== EVITER 2 CLICS TROP RAPPROCHE ==============

		/// <summary>
		/// Rend faux si dernier clic est infèrieur de temps en seconde en parametre, qui l'est par défaut à 0,4 seconde
		/// </summary>
		public static bool Tester_Presence_2_clics_trop_rapide(Control _control, double _Timer_seconde = 0.4) { return true; }

		#endregion

		#region ========================= OUTILS EXPORT EXCEL ========================= 

		/// <summary>
		/// The name states the negation. Callers should read the result as the opposite of an empty
		/// test.
		/// </summary>
		public static bool Test_NOT_null_or_empty(string value) { return true; }

		/// <summary>
		/// TRADUIRE UNE TABLE DT * Selon une Liste Command_Button_Traduction
		/// </summary>
		public static void Traduire_Column_Names_dt_export_to_Langue_Courrante(ref DataTable dt_a_traiter, List<C_Columns_Traduction> _List_columns) { }

		/// <summary>
		/// This is the reverse of the "to" method above, with the same parameter list, so the
		/// direction depends only on the name.
		/// </summary>
		public static void Traduire_Column_Names_dt_export_from_Langue_Courrante(ref DataTable dt_a_traiter, List<C_Columns_Traduction> _List_columns) { }

		#endregion

		#region  ============================================ FILTRE CP-VILLE  ============================================

		/// <summary>
		/// The index is a plain int next to the array, so callers supply both.
		/// </summary>
		public static string Get_Array_value(string[] arrayInput, int indexvalue) { return null; }

		/// <summary>
		/// The parcel reference is passed as text, and the result is only a yes or no.
		/// </summary>
		public static bool CheckFormatParcelleEstCorrect(string parcelle) { return true; }

		#endregion
   }
}
