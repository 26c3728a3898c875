/*
 * A Visual Basic standard module of static helpers that take forms, text and combo controls, date
 * pickers, grid rows, paths and string arrays, all reachable without an instance. They share
 * static state: a version mode that starts at V1_Version_Simple, and two bitmap/graphics pairs
 * that start null and live for the whole process. Several helpers take their control, form or row
 * by ref, so the caller must pass a variable of exactly the declared type. Most value-returning
 * helpers return their type's default, and every bool method returns true.
 */
using GemBox.Pdf;
using GemBox.Pdf.Content;
using GemBox.Pdf.Objects;
using Serilog;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Management;
using System.Windows.Forms;
using VIBlend.WinForms.Controls;

namespace Torlavo.Fonction_LDiag;

/// <summary>
/// StandardModule marks the class as a Visual Basic module, so VB callers use its members without
/// qualifying them by class name; sealed stops anyone deriving from it.
/// </summary>
[global::Microsoft.VisualBasic.CompilerServices.StandardModule()]
public sealed class Mdl_LDiag_Divers
{

    /// <summary>
    /// Static and shared by every caller; it holds V1_Version_Simple from type initialization until
    /// something assigns it.
    /// </summary>
    private static Torlavo.Fonction_Communes.C_Mode_Version_Logiciel _Mode_Version_Logiciel = Torlavo.Fonction_Communes.C_Mode_Version_Logiciel.V1_Version_Simple;
    private static string _Mode_Version_Logiciel_Cryptee = "";

    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static string INFO_PC()
    {
        // default(string) is null, so callers must handle a null result before using it as text.
        string value = default;
        return value;
    }
    /// <summary>
    /// Four overloads take a vComboBox, a ComboBox, a TextBox or a vTextBox; the compiler picks one
    /// from the argument's static type.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static void Set_Txt_Combobox(ref vComboBox _ComboBox, string _text)
    {
    }
    /// <summary>
    /// A ref argument must match the parameter type exactly, so a variable typed Control, or typed
    /// as a ComboBox subclass, will not bind; the caller's variable must be declared ComboBox.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static void Set_Txt_Combobox(ref ComboBox _ComboBox, string _text)
    {
    }
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static void Set_Txt_Combobox(ref TextBox _ComboBox, string _text)
    {
    }
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static void Set_Txt_Combobox(ref vTextBox _ComboBox, string _text)
    {
    }
    /// <summary>
    /// Verfi_forcee is optional and is false whenever a caller omits it.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static global::Torlavo.Fonction_Communes.C_Mode_Version_Logiciel Mode_Version_Logiciel(bool Verfi_forcee = false)
    {
        // The default of an enum is its zero value, whichever member that is.
        global::Torlavo.Fonction_Communes.C_Mode_Version_Logiciel value = default;
        return value;
    }

    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static bool Verifier_type_DPE_2012_impression()
    {
        // Returns true in every case, so a caller's false branch is never taken.
        bool value = true;
        return value;
    }

    /// <summary>
    /// _date_entree is ref, so the method may replace the caller's string; _texte_commentaire is
    /// passed by value.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static void C_Dates_Visuel_Control_Texte_Question_Langue_Courrante(ref string _date_entree, string _texte_commentaire)
    {
    }

    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static void C_Dates_Visuel_Control_DateTimePicker_Langue_Courrante(ref DateTimePicker _DateTimePicker)
    {
    }

    /// <summary>
    /// Private static with the MouseEventHandler signature, so it can be attached to a
    /// DateTimePicker's MouseDown without any instance.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    private static void _DateTimePicker_MouseDown(object sender, MouseEventArgs e)
    {
    }

    /// <summary>
    /// minSize is a Size struct and arrives as a copy; _form and _redimentionnement_demarrage are
    /// ref, so changes to either reach the caller.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static void PresonaliserTailleFenetreGET(ref Form _form, string nomFichierBrut, System.Drawing.Size minSize, ref bool _redimentionnement_demarrage)
    {
    }
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static void PresonaliserTailleFenetreSET(ref Form _form, string nomFichierBrut)
    {
    }
    /// <summary>
    /// Private helper taking a Control by ref; it returns default(Form), which is null.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    private static Form Frame_d_un_composant(ref Control _control)
    {
        Form value = default;
        return value;
    }

    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static void Vider_repertoire_temporaires()
    {
    }
    /// <summary>
    /// This bitmap and the graphics below are static and start null; one pair serves all callers,
    /// on any thread, for the life of the process.
    /// </summary>
    private static global::System.Drawing.Bitmap Nouvelle_siganture_vierge_btmp = null;
    private static global::System.Drawing.Graphics Nouvelle_siganture_vierge_graph = null;

    /// <summary>
    /// width and height are plain ints; the result is default(Bitmap), which is null.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static global::System.Drawing.Bitmap Nouvelle_siganture_vierge(int width, int height)
    {
        global::System.Drawing.Bitmap value = default;
        return value;
    }
    /// <summary>
    /// A second static bitmap/graphics pair, separate from the one above, also starting null.
    /// </summary>
    private static global::System.Drawing.Bitmap Nouvelle_Note_vierge_btmp = null;
    private static global::System.Drawing.Graphics Nouvelle_Note_vierge_graph = null;

    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static global::System.Drawing.Bitmap Nouvelle_Note_vierge()
    {
        global::System.Drawing.Bitmap value = default;
        return value;
    }

    /// <summary>
    /// Returns default(string), so the caller receives null rather than a directory path.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static string Definir_repertoire_photo_dossier_client()
    {
        string value = default;
        return value;
    }

    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static void Lancer_Nettoyage_fichiers_temp_et_compression_images_dans_un_repertoire(string repertoire_a_traiter, bool compresser_images, bool wait_fermerture)
    {
    }
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static void Importer_donnees_XML_autres_logiciels(string chemin_XML)
    {
    }

    /// <summary>
    /// Returns a string chosen from four inputs; the 2020 variant below adds a DateTime, and both
    /// return default(string), null.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static string Determiner_Modele_Impression_DPE(string Type_Transaction, string Type_Batiment, bool classement_par_energie, bool methode_facture)
    {
        string value = default;
        return value;
    }

    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static string Determiner_Modele_Impression_DPE_2020(string Type_Transaction, string Type_Batiment, bool classement_par_energie, bool methode_facture, DateTime DateEnvoieAdeme)
    {
        string value = default;
        return value;
    }

    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static void ReinitialiserTORLAVOCloud_Upload_DownLoad(string Txt_Mdp)
    {
    }

    /// <summary>
    /// default(List&lt;string&gt;) is null, not an empty list, so enumerating the result needs a
    /// null check first; the BET variant below behaves the same.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static List<string> Liste_certificateur()
    {
        List<string> value = default;
        return value;
    }

    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static List<string> Liste_certificateurBET()
    {
        List<string> value = default;
        return value;
    }

    /// <summary>
    /// Both lookups take the name as a string; the second adds a bool, and both return null.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static string determiner_nom_certificateur(string _nom_du_certificateur)
    {
        string value = default;
        return value;
    }
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static string determiner_adresse_certificateur(string _nom_du_certificateur, bool sans_prgm)
    {
        string value = default;
        return value;
    }

    /// <summary>
    /// tblmodule_teste is an array; a null or empty array still gets true, like any other input.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static bool Verifier_Acces_a_un_modele_de_rapport_autorisation(string[] tblmodule_teste, string _Fichier_source_modele)
    {
        bool value = true;
        return value;
    }

    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static bool Verifier_Num_type_module_autorisation(string[] tblmodule_teste)
    {
        bool value = true;
        return value;
    }
    /// <summary>
    /// Same shape as the check above: any array, including null, yields true.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static bool Verifier_Num_type_module_autorisation_en_mode_demo(string[] tblmodule_teste)
    {
        bool value = true;
        return value;
    }

    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static void Lancer_Changer_numero_de_licence()
    {
    }

    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static void C_Configuration_fonctions_ChargerSauvegarderConfig(bool sauvegarde)
    {
    }

    /// <summary>
    /// Takes the folder number string and a bool; returns default(string), which is null.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static string Determiner_le_numero_de_dossier(string _Mission_Num_Dossier, bool _laisser_extenction_p_ou_c_xx)
    {
        string value = default;
        return value;
    }
    /// <summary>
    /// Both row helpers take a DataGridViewRow by ref, so the caller's variable must be typed
    /// DataGridViewRow exactly and may be reassigned.
    /// </summary>
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static void Modifier_Liste_Pièce_defaut_cell_faites(ref DataGridViewRow _DataGridCell)
    {
    }
    [global::System.Runtime.CompilerServices.MethodImpl(global::System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static void Modifier_Liste_Pièce_defaut_cell_NONfaites(ref DataGridViewRow _DataGridCell)
    {
    }
}
