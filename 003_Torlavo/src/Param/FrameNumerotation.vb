' Form that edits the prefix and running counter used to number sketches, samples, lab samples,
' photos, MPSCA and ZPSO items, all stored on the shared Logiciel object. On load and on cancel
' the text boxes are filled from Logiciel.prefixe and Logiciel.suffixe. The defaults button only
' changes the boxes, while saving copies every box back into Logiciel and then reapplies the
' settings. The save-defaults button chains both steps, so the defaults are written and applied at
' once.
Namespace Param
Friend Class FrameNumerotation

    Private Frmparent_is_parametres As Boolean

#Region "Traduction Des Labels de cette Forms"
    ''' <summary>
    ''' Pushes the text for each of the six labels from the given language object through
    ''' LabelTraduction.Traduction, so the form follows the current interface language.
    ''' </summary>
    Public Sub Traduction(ByVal _Langue As Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel)

        'Cadre De numerotation
        With _Langue
            LabelTraduction.Traduction(Lbl_Prefixes, .Lbl_Prefixes)
            LabelTraduction.Traduction(Lbl_Suffixex, .Lbl_Suffixex)
            LabelTraduction.Traduction(Lbl_Num_Points_Croquis, .Lbl_Num_Points_Croquis)
            LabelTraduction.Traduction(Lbl_Num_Photos, .Lbl_Num_Photos)
            LabelTraduction.Traduction(Lbl_Num_MPSCA, .Lbl_Num_MPSCA)
            LabelTraduction.Traduction(Lbl_Num_ZPSO, .Lbl_Num_ZPSO)
        End With


    End Sub
#End Region

#Region "Chargement et fermeture du logiciel"
    Sub New(ByVal _Frmparent_is_parametres As Boolean)
        InitializeComponent()
        Me.Frmparent_is_parametres = _Frmparent_is_parametres

    End Sub
    Private Sub FrameNumerotation_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        ' Filling the boxes from the stored parameters at load makes the form open on the saved
        ' values rather than on its designer contents.
        Call Btn_Valeurs_des_Parametres()


    End Sub

#End Region
    Private Sub Btn_Valeurs_Par_Defaut_Click(sender As Object, e As EventArgs) Handles Btn_Valeurs_Par_Defaut.Click
        Call Btn_Valeurs_Defaut()
    End Sub
#Region "Bouton qui retour les valeurs des parametres"
    ''' <summary>
    ''' The suffixe members hold the current counter values, which is why they feed the "En_Cours"
    ''' boxes. Croquis is the one case that uses a box named Sufix.
    ''' </summary>
    Private Sub Btn_Valeurs_des_Parametres()
        With Logiciel

            'Cadres pour les Numerotations
            Txt_Prefix_Num_Croquis.Text = .prefixe.Croquis
            Txt_Sufix_Num_Croquis.Text = .suffixe.Croquis
            Txt_Prefix_Num_Prelevements.Text = .prefixe.Prelevements
            Txt_En_Cours_Num_Prelevements.Text = .suffixe.Prelevements
            Txt_Prefix_Num_LaboPrelevements.Text = .prefixe.LaboPrelevements
            Txt_En_Cours_Num_LaboPrelevements.Text = .suffixe.LaboPrelevements
            Txt_Prefix_Num_Photos.Text = .prefixe.Photos
            Txt_En_Cours_Num_Photos.Text = .suffixe.Photos
            Txt_Prefix_Num_MPSCA.Text = .prefixe.MPSCA
            Txt_En_Cours_Num_MPSCA.Text = .suffixe.MPSCA
            Txt_Prefix_Num_ZPSO.Text = .Prefixe.ZPSO
            Txt_En_Cours_Num_ZPSO.Text = .Suffixe.ZPSO
        End With
    End Sub
#End Region
#Region "Bouton de valeurs par defaut"
    ''' <summary>
    ''' Only the text boxes change here, and Logiciel keeps its values until a save. Each counter
    ''' restarts at "1", and only Croquis ("C") and MPSCA ("M") get a non-empty prefix.
    ''' </summary>
    Private Sub Btn_Valeurs_Defaut()
        With Logiciel

            'Cadres pour les Numerotations
            Txt_Prefix_Num_Croquis.Text = "C"
            Txt_Sufix_Num_Croquis.Text = "1"
            Txt_Prefix_Num_Prelevements.Text = ""
            Txt_En_Cours_Num_Prelevements.Text = "1"
            Txt_Prefix_Num_LaboPrelevements.Text = ""
            Txt_En_Cours_Num_LaboPrelevements.Text = "1"
            Txt_Prefix_Num_Photos.Text = ""
            Txt_En_Cours_Num_Photos.Text = "1"
            Txt_Prefix_Num_MPSCA.Text = "M"
            Txt_En_Cours_Num_MPSCA.Text = "1"
            Txt_Prefix_Num_ZPSO.Text = ""
            Txt_En_Cours_Num_ZPSO.Text = "1"


        End With
    End Sub
#End Region

#Region "Bouton Enregistrement des parametres"
    Private Sub Btn_Enregistrement_Params_Click(sender As Object, e As EventArgs) Handles Btn_Enregistrement_Params.Click

        ' Each box's text is copied unchanged into Logiciel, so the saved values are exactly what
        ' the user typed.
        With Logiciel

            'Cadres pour les Numerotations
            .prefixe.Croquis = Txt_Prefix_Num_Croquis.Text
            .suffixe.Croquis = Txt_Sufix_Num_Croquis.Text
            .prefixe.Prelevements = Txt_Prefix_Num_Prelevements.Text
            .suffixe.Prelevements = Txt_En_Cours_Num_Prelevements.Text
            .prefixe.LaboPrelevements = Txt_Prefix_Num_LaboPrelevements.Text
            .suffixe.LaboPrelevements = Txt_En_Cours_Num_LaboPrelevements.Text
            .prefixe.Photos = Txt_Prefix_Num_Photos.Text
            .suffixe.Photos = Txt_En_Cours_Num_Photos.Text
            .prefixe.MPSCA = Txt_Prefix_Num_MPSCA.Text
            .suffixe.MPSCA = Txt_En_Cours_Num_MPSCA.Text
            .Prefixe.ZPSO = Txt_Prefix_Num_ZPSO.Text
            .Suffixe.ZPSO = Txt_En_Cours_Num_ZPSO.Text

            ' This runs after every field is written, so the reapply step sees the complete new
            ' set rather than a mix of old and new values.
            Call Appliquer_Parametre_Logiciel() 'Met à jour tous les paramètres

        End With
    End Sub

    ''' <summary>
    ''' Cancel reloads from Logiciel, so it drops only unsaved edits. A save writes to Logiciel at
    ''' once and cannot be undone here.
    ''' </summary>
    Private Sub Btn_Annuler_Click(sender As Object, e As EventArgs) Handles Btn_Annuler.Click
        Call Btn_Valeurs_des_Parametres()
    End Sub

#End Region

#Region "Bouton de valeurs par defaut"
    Private Sub Btn_Enregistrement_ParamsDefaut_Click(sender As Object, e As EventArgs) Handles Btn_Enregistrement_ParamsDefaut.Click
        Call Btn_Valeurs_Defaut()
        ' The order matters: the defaults must be in the boxes before the save handler copies them
        ' into Logiciel.
        Call Btn_Enregistrement_Params_Click(Btn_Enregistrement_Params, New EventArgs)
    End Sub
#End Region

    ''' <summary>
    ''' Reinitialises the parameter manager from Logiciel, refreshes the folder display, then
    ''' rebuilds the log path as StartupPath\Log\&lt;PCName&gt;\Logiciel_Log.xml.
    ''' </summary>
    Private Sub Appliquer_Parametre_Logiciel()

        Call Init_Param_Manager(Logiciel)

        Call Appliquer_DossierEncours() 'actualise les invites de messages de l'outil (affiche à l'utilisateur son dossier courant)

        'Met à jour les chemins de sauvegarde des Logs
        Logiciel.Nom_de_Fichier_Log = Application.StartupPath & "\Log\" & PCName & "\Logiciel_Log.xml"
    End Sub

    Private Sub Appliquer_DossierEncours()
        ' The refresh only happens when FindFormular returns an instance, so saving still works
        ' when that form is not open.
        Dim TmpForm = FindFormular(ParamGeneraux)
        If TmpForm IsNot Nothing Then DirectCast(TmpForm, ParamGeneraux).Actualiser_form_informations_sup_Dossier()
    End Sub


    Private Sub Chk_Missions_Plan_7_CheckedChanged(sender As Object, e As EventArgs)

    End Sub
End Class
End Namespace
