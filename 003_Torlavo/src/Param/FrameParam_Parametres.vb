Imports Torlavo.Virtualisation
Imports Torlavo.Fonction_Communes

Namespace Param
''' <summary>
''' The settings window: each tab
''' opens one settings screen of Param on the saved settings, and what a screen changes is saved
''' (Mdl_Parametres.Enregistrer_Parametres) once it is closed.
''' </summary>
Friend Class FrameParam_Parametres

    Public Sub New()
        InitializeComponent()
        MenuPrive_Labo_Amiante = Menu_Prive(AddressOf MenuPrive_Labo_Amiante_Click)
        MenuPrive_Labo_Plomb = Menu_Prive(AddressOf MenuPrive_Labo_Plomb_Click)
        MenuPrive_Appareil = Menu_Prive(AddressOf MenuPrive_Appareil_Click)
        DTGV_BD_Labo_Amiante.ContextMenuStrip = MenuPrive_Labo_Amiante
        DTGV_BD_Labo_Plomb.ContextMenuStrip = MenuPrive_Labo_Plomb
        DTGV_BD_Appareils.ContextMenuStrip = MenuPrive_Appareil
        Traduction_FrameParam_Parametres(Me)
    End Sub

    Private Shared Function Menu_Prive(ByVal _clic As Action(Of String)) As ContextMenuStrip
        Dim _menu As New ContextMenuStrip
        For Each _action As String In {"Ajouter", "Modifier", "Supprimer"}
            _menu.Items.Add(_action, Nothing, Sub(sender, e) _clic(_action)).Name = _action
        Next
        Return _menu
    End Function

    Private Sub FrameParam_Parametres_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If Not String.IsNullOrEmpty(_OngletASelectionner) AndAlso Tab_Parametres.TabPages.ContainsKey(_OngletASelectionner) Then
            Tab_Parametres.SelectedTab = Tab_Parametres.TabPages(_OngletASelectionner)
        End If
        Call Actualiser_DTGV_BD_Labo()
        Call Actualiser_DTGV_BD_AppareilsPlomb()
        Call Actualiser_DTGV_Info_Web_ZoneEchange()
    End Sub

    ''' <summary>
    ''' Ajouter shows a new record and keeps it once validated and closed; Modifier shows the row
    ''' selected; Supprimer removes it once confirmed. Without a row selected nothing is done.
    ''' </summary>
    Private Function Editer_fiche(Of T As New)(ByVal _liste As List(Of T), ByVal _grille As DataGridView, ByVal _action As String, ByVal _ecran As Func(Of T, Form), ByVal _confirmation As String) As Boolean
        Dim _fiche As T
        If _action = "Ajouter" Then
            _fiche = New T
            Using _Frm As Form = _ecran(_fiche)
                If _Frm.ShowDialog(Me) <> DialogResult.OK Then Return False
            End Using
            _liste.Add(_fiche)
        Else
            If _grille.CurrentRow Is Nothing Then
                MsgBox(Traduction_Ligne_a_selectionner(), MsgBoxStyle.Exclamation)
                Return False
            End If
            _fiche = CType(_grille.CurrentRow.DataBoundItem, T)
            If _action = "Supprimer" Then
                If MsgBox(_confirmation, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then Return False
                _liste.Remove(_fiche)
            Else
                Using _Frm As Form = _ecran(_fiche)
                    _Frm.ShowDialog(Me)
                End Using
            End If
        End If
        Call Enregistrer_Parametres()
        Return True
    End Function

    Private Sub MenuPrive_Labo_Amiante_Click(ByVal _action As String)
        If Liste_Donnees_Labo_Amiante.Donnees_Labo_Amiante Is Nothing Then Liste_Donnees_Labo_Amiante.Donnees_Labo_Amiante = New List(Of C_Donnees_Labo_Amiante)
        If Editer_fiche(Liste_Donnees_Labo_Amiante.Donnees_Labo_Amiante, DTGV_BD_Labo_Amiante, _action, Function(_fiche) New FrameParam_LaboAmiante(_fiche), Traduction_Confirmation_supp_Labo()) Then Actualiser_DTGV_BD_Labo()
    End Sub

    Private Sub MenuPrive_Labo_Plomb_Click(ByVal _action As String)
        If Liste_Donnees_Labo_CREP.Donnees_Labo_CREP Is Nothing Then Liste_Donnees_Labo_CREP.Donnees_Labo_CREP = New List(Of C_Donnees_Labo_CREP)
        If Editer_fiche(Liste_Donnees_Labo_CREP.Donnees_Labo_CREP, DTGV_BD_Labo_Plomb, _action, Function(_fiche) New FrameParam_LaboCREP(_fiche), Traduction_Confirmation_supp_Labo()) Then Actualiser_DTGV_BD_Labo()
    End Sub

    Private Sub MenuPrive_Appareil_Click(ByVal _action As String)
        Call Liste_Donnees_Appareils_CREP.Creer_Donnees_Appareils_CREP()
        If Editer_fiche(Liste_Donnees_Appareils_CREP.Donnees_Appareils_CREP, DTGV_BD_Appareils, _action, Function(_fiche) New FrameParam_Appareil_Plomb(_fiche), Traduction_Confirmation_supp_Appareil()) Then Actualiser_DTGV_BD_AppareilsPlomb()
    End Sub

    Private Sub Btn_Numerotation_Click(sender As Object, e As EventArgs) Handles Btn_Numerotation.Click
        Call Ouvrir_Fenetre_Numerotation(Me)
    End Sub

    ''' <summary>The exchange zone selected, shown in its screen; what is validated there is saved.</summary>
    Private Sub Btn_Modifier_ZoneEchange_Click(sender As Object, e As EventArgs) Handles Btn_Modifier_ZoneEchange.Click
        If DTGV_Info_Web_ZoneEchange.CurrentRow Is Nothing Then
            MsgBox(Traduction_Ligne_a_selectionner(), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim _zone As C_Donnees_Zones_Echange = CType(DTGV_Info_Web_ZoneEchange.CurrentRow.DataBoundItem, C_Donnees_Zones_Echange)
        Using _Frm As New FrameParam_ZoneEchange
            _Frm.Cmb_Info_Web_ZoneEchange.Text = _zone.Label_group
            _Frm.Cmb_Info_Web_IDZoneEchange.Text = _zone.Ref_group
            _Frm.Cmb_Info_Web_MDP.Text = _zone.Mdp
            _Frm.ShowDialog(Me)
            If _Frm.resultat <> DialogResult.OK Then Exit Sub
            _zone.Label_group = _Frm.Cmb_Info_Web_ZoneEchange.Text
            _zone.Ref_group = _Frm.Cmb_Info_Web_IDZoneEchange.Text
            _zone.Mdp = _Frm.Cmb_Info_Web_MDP.Text
        End Using
        Call Enregistrer_Parametres()
        Call Actualiser_DTGV_Info_Web_ZoneEchange()
    End Sub

    Private Sub Btn_Deplacer_Dossiers_Click(sender As Object, e As EventArgs) Handles Btn_Deplacer_Dossiers.Click
        Using _Frm As New FrameParam_MoveDossiers
            _Frm.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>The saved settings, put in one archive (Creation_Fichier_parametres_LD) where the user says.</summary>
    Private Sub Btn_Exporter_Parametres_Click(sender As Object, e As EventArgs) Handles Btn_Exporter_Parametres.Click
        Dim _destination As String = Selectionner_fichier_pour_sauvegarder("", "zip", True, "Parametres_TORLAVO.zip")
        If _destination = "" Then Exit Sub
        Call Enregistrer_Parametres()
        Call Creation_Fichier_parametres_LD(Repertoire_Parametres, _destination, False)
    End Sub

    ''' <summary>A settings archive, of which the user chooses what to take (Frm_Type_Importation_Parametres).</summary>
    Private Sub Btn_Importer_Parametres_Click(sender As Object, e As EventArgs) Handles Btn_Importer_Parametres.Click
        Dim _source As String = Selectionner_fichier_pour_charger("", "zip", True)
        If _source = "" Then Exit Sub
        If Importer_parametres_tr(_source, "", False) Then
            Call Actualiser_DTGV_BD_Labo()
            Call Actualiser_DTGV_BD_AppareilsPlomb()
            Call Actualiser_DTGV_Info_Web_ZoneEchange()
        End If
    End Sub

End Class
End Namespace
