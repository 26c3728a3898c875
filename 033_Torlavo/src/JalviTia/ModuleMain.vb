' Starts the folder-search application. Main resets the key and sets up Windows Forms. It fills
' the shared Ref_Variables_programme settings and checks the language, then hands the command-line
' arguments to Main_Terrain. Main_Terrain pulls the folder out of the "rep=" segment and runs the
' search form until it closes. In debug mode with no arguments, Main first builds an argument
' string in the same "|||GO_TO|||" format so the normal path can run without a caller.
Imports Torlavo.Fonction_Communes
Imports Torlavo.Fonction_Communes.C__Run_Module_fonction_communes.C__Run_Clef_TORLAVO_fonctions
Imports Torlavo.Fonction_Communes.C_Version_En_cours
Imports Torlavo.Fonction_Communes.Mdl_Operations_Fichiers
Imports Torlavo.Fonction_Communes.Mdl_Debug
Imports Torlavo.Fonction_Communes.Mdl_Gestion_Debug_FnCommunnes.C_Fonction_Debug_FnCommunnes
Imports Torlavo.Fonction_Communes.C_Crypto
Imports Torlavo.Fonction_Communes.C_Dates
Imports Torlavo.Fonction_Communes.C_Debug
Imports Torlavo.Fonction_LDiag.Mdl_Gestion_des_Formulaires_et_protection

Namespace JalviTia
Friend Module ModuleMain
    <STAThread>
    Friend Sub Main(ByVal arg() As String)
        ' An error raised here, or one passed up from a called method that has no handler of its
        ' own (Main_Terrain has none), jumps to Erreur.
        On Error GoTo Erreur
        Clef_TORLAVO = Clé_nulle()
        ' EnableVisualStyles and SetCompatibleTextRenderingDefault must run before any window is
        ' created. SetCompatibleTextRenderingDefault throws InvalidOperationException once a
        ' window exists, so neither call may move below the debug dialogs.
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Verifier_alerte_torlavo_simplifie()

        ' The shared settings are filled before Verification_Langue_logiciel and the form run,
        ' which come after them.
        Ref_Variables_programme.Application_Icone = My.Resources.Torlavo
        Ref_Variables_programme.Application_Titre_logiciel = "Recherche de dossier"


        Ref_Variables_programme.ClefCryptage = "eocihnoub écd ouhpzèojp hlcpk zpHG i jozejdv lèj hicuhch ic hl kh vkjvb sdl jh pljljvd hlh" 'avec espace
        Ref_Variables_programme.Ref_Logiciel.Logiciel = "JalviTia"
        Ref_Variables_programme.Ref_Logiciel.Version = Verion_numero
        Ref_Variables_programme.Ref_Logiciel.CodeLogiciel = "ERZLDEPJ9833324"
        Ref_Variables_programme.Ref_Logiciel.Date_Publication = Date_Publication
        Ref_Variables_programme.Ref_Logiciel.NomEXE = Selectionner_fichier_nom_sans_extension(Application.ExecutablePath)
        Verification_Langue_logiciel("")

        ' The debug branch runs only when no arguments were given, so a debug launch that passes
        ' real arguments uses them unchanged.
        If Mode_Programmation_Debug() AndAlso arg.Length <= 0 Then
            C_Fonction_Debug_FnCommunnes.AfficherFormulaireDebug_direct()
            Dim formulaire As New Torlavo.Fonction_Communes.Input_choix_Langue_et_mode_client
            formulaire.ShowDialog()
            ' Traced through Main_Terrain's split, this one-element array gives three segments:
            ' "Torlavo_Rdoss", "rep=" followed by the default folder plus "torlavo\", and
            ' "MDP_GENERAL=" followed by a lowercase MD5 hex string. The trailing separator leaves
            ' an empty piece, which is dropped.
            arg = {"Torlavo_Rdoss|||GO_TO|||rep=" & DEV_REP_DIAG_DEFAUT() & "torlavo\|||GO_TO|||MDP_GENERAL=" & MD5_string(Date_JJ_MM_AAAA_avec_underscore(Date.MinValue) & "Lic89464").ToLower() & "|||GO_TO|||"}
        End If
        Main_Terrain(arg)
        ' In debug mode Main returns as soon as the form closes, so Sauvegarder_les_log_d_erreur
        ' runs only outside debug mode.
        If Mode_Programmation_Debug() Then Exit Sub
        Sauvegarder_les_log_d_erreur()
        ' Exit Sub keeps a normal run from falling through into the Erreur handler.
        Exit Sub

Erreur:
        ' If Message_erreur returns False, realiser_un_resume_next is not called and Main ends.
        If Message_erreur("Une erreur est survenue. Description : " & Err.Description, Nothing, 4, False, , False, False, False, TypeErreur.NErreurs) Then ' msgbox déjà en francais
            realiser_un_resume_next()
        End If


    End Sub

    ''' <summary>
    ''' The arguments are joined with no separator, so argument boundaries do not count; only
    ''' "|||GO_TO|||" splits segments. For example, {"a|||GO_TO|||rep=C:\x\"} gives the segments "a"
    ''' and "rep=C:\x\", so repertoire is "C:\x\".
    ''' </summary>
    Public Sub Main_Terrain(ByVal arg() As String)
        ' The argument's segments, separated by "|||GO_TO|||": the folder to search is the "rep=" one.
        Dim repertoire As String = ""
        For Each segment As String In String.Join("", arg).Split({"|||GO_TO|||"}, StringSplitOptions.RemoveEmptyEntries)
            ' The match is case-sensitive and the last "rep=" segment wins. With no such segment,
            ' the form receives an empty string.
            If segment.StartsWith("rep=") Then repertoire = segment.Substring(4)
        Next
        ' Application.Run blocks on the message loop until the form closes, and only then does
        ' control return to Main.
        Application.Run(New Frm_Recherche_Dossier(repertoire))
    End Sub
End Module
End Namespace

Namespace My.Resources

    '''<summary>
    '''  Classe de ressource fortement typée destinée, entre autres, à la consultation des chaînes localisées.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Retourne l'instance ResourceManager mise en cache utilisée par cette classe.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                Return Nothing
            End Get
        End Property

        '''<summary>
        '''  Remplace la propriété CurrentUICulture du thread actuel pour toutes
        '''  les recherches de ressources à l'aide de cette classe de ressource fortement typée.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return Nothing
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
            End Set
        End Property

        '''<summary>
        '''  Recherche une ressource localisée de type System.Drawing.Icon semblable à (Icône).
        '''</summary>
        Friend ReadOnly Property Torlavo() As System.Drawing.Icon
            Get
                Return Nothing
            End Get
        End Property
    End Module
End Namespace
