Imports System.Runtime.CompilerServices
Imports Torlavo.Fonction_Communes

Namespace Virtualisation
''' <summary>
''' The cloud options window (an MDI window that hosts
''' Frm_Options_Synchronisation_Cloud and names the company and the computer), the cloud settings of this
''' computer (C_Params_Enc, Class_Params_Enc), kept in Options_Cloud.xml beside the other settings
''' (Mdl_Parametres.Repertoire_Parametres) and saved when the window closes, and the date menu of the
''' synchronisation window (Type_Param_Define_Dates). Nothing of the program opens the window.
''' </summary>
Friend Class Frm_Param_Options
    Inherits Form

    Friend WithEvents Lbl_Nom_Societe_Actuel As New Label With {.AutoSize = True, .Location = New Point(8, 8)}
    Friend WithEvents Lbl_Nom_Site_Actuel As New Label With {.AutoSize = True, .Location = New Point(300, 8)}
    Friend Options_Synchronisation As Frm_Options_Synchronisation_Cloud

    Public Sub New()
        Me.Text = "Options"
        Me.IsMdiContainer = True
        Me.ClientSize = New Size(900, 650)
        Dim bandeau As New Panel With {.Dock = DockStyle.Top, .Height = 30}
        bandeau.Controls.Add(Lbl_Nom_Societe_Actuel)
        bandeau.Controls.Add(Lbl_Nom_Site_Actuel)
        Me.Controls.Add(bandeau)
        Lbl_Nom_Societe_Actuel.Text = Mdp_Environnement_Logiciel.Ref_Config.Nom_Societe
        Lbl_Nom_Site_Actuel.Text = Environment.MachineName
    End Sub

    Private Sub Frm_Param_Options_Load(sender As Object, e As EventArgs) Handles Me.Load
        Options_Synchronisation = New Frm_Options_Synchronisation_Cloud With {.MdiParent = Me}
        Options_Synchronisation.Show()
    End Sub

    Private Sub Frm_Param_Options_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Enregistrer_ListeParams()
    End Sub
End Class

''' <summary>The cloud settings of this computer.</summary>
Public Class C_Params_Enc
    Public Active_Cloud_Societe As Boolean
    Public Synchro_auto_TORLAVOCloud As Boolean
    Public D_NP_Avertir_MAJ_Cloud_Societe As Boolean
    Public D_NP_Envoyer_systematiquement_sur_le_cloud As Boolean
    Public Download_Dossiers As Boolean
    Public Download_uniquement_ses_dossiers As Boolean
    Public Check_Heures As Boolean
    Public Upload_Derniers_Dossiers_Modifies As Boolean
    Public Stats As Boolean
    Public UPL As Boolean
    Public Download_heure_max As String = "20:00"
    Public Download_heure_min As String = "08:00"
    Public Download_date_depuis As String = Date.Today.ToShortDateString
    Public Download_date_max_x_jours As String = "30"
    Public Upload_date_depuis As String = Date.Today.ToShortDateString
    Public Code_Poste_Facturation_Maitre As String = ""
    Public Nom_Poste_Facturation_Maitre As String = ""
    Public Ne_plus_envoyer_facturation_dans_LWV2 As Boolean
    Public Rafraichir As Boolean
End Class

Friend Module Mdl_Options_Cloud
    Friend Const Fichier_Options_Cloud As String = "Options_Cloud.xml"
    Friend Class_Params_Enc As C_Params_Enc
    ''' <summary>The date or hour chosen last in the date menu.</summary>
    Friend GV_Date_Add As Date = Date.Today

    ''' <summary>This computer's cloud identity: its key (C_Chiffrement) and its name.</summary>
    Friend ReadOnly Property LIC_CLOUD_Config_client_id As String
        Get
            Return New C_Chiffrement().Get_Cle_du_poste()
        End Get
    End Property
    Friend ReadOnly Property LIC_CLOUD_Machine_Nom As String
        Get
            Return Environment.MachineName
        End Get
    End Property

    Private ReadOnly Property Chemin_Options_Cloud As String
        Get
            Return IO.Path.Combine(Global.Torlavo.Param.Mdl_Parametres.Repertoire_Parametres, Fichier_Options_Cloud)
        End Get
    End Property

    ''' <summary>Loads the saved settings once (the defaults when none are saved); later calls keep those in memory.</summary>
    Friend Sub MAJ_ListeParams()
        If Class_Params_Enc IsNot Nothing Then Exit Sub
        Class_Params_Enc = New C_Params_Enc
        If Not IO.File.Exists(Chemin_Options_Cloud) Then Exit Sub
        Using flux As IO.Stream = IO.File.OpenRead(Chemin_Options_Cloud)
            Class_Params_Enc = CType(New Xml.Serialization.XmlSerializer(GetType(C_Params_Enc)).Deserialize(flux), C_Params_Enc)
        End Using
    End Sub

    Friend Sub Enregistrer_ListeParams()
        If Class_Params_Enc Is Nothing Then Exit Sub
        IO.Directory.CreateDirectory(Global.Torlavo.Param.Mdl_Parametres.Repertoire_Parametres)
        Using flux As IO.Stream = IO.File.Create(Chemin_Options_Cloud)
            Call New Xml.Serialization.XmlSerializer(GetType(C_Params_Enc)).Serialize(flux, Class_Params_Enc)
        End Using
    End Sub

    ''' <summary>The language of the windows.</summary>
    Friend ReadOnly Property GL As C_Langues_Logiciel.C_Langue_Logiciel
        Get
            Return C_Langues_Logiciel.Langue_Programme
        End Get
    End Property
    <Extension> Friend Function Langue(ByVal _L As C_Langues_Logiciel.C_Langue_Logiciel) As C_Langues_Logiciel.C_Langue_Logiciel
        Return _L
    End Function

    ''' <summary>A window of the options fills its MDI window, without a frame of its own.</summary>
    <Extension> Friend Sub MinParent(ByVal _Frm As Form)
        If _Frm.MdiParent Is Nothing Then Exit Sub
        _Frm.FormBorderStyle = FormBorderStyle.None
        _Frm.Dock = DockStyle.Fill
    End Sub

    ''' <summary>Shows (and brings forward) or hides the options window open.</summary>
    Friend Sub SUB_Show_Hide_Form_Parent(ByVal _Afficher As Boolean)
        For Each fenetre As Frm_Param_Options In Application.OpenForms.OfType(Of Frm_Param_Options)().ToList()
            fenetre.Visible = _Afficher
            If _Afficher Then fenetre.BringToFront()
        Next
    End Sub
End Module

''' <summary>
''' The drop-down of the date menu: a date (or, of Choix_date_type "Heure", an hour) picker and its button;
''' the button puts the value chosen in GV_Date_Add before the handlers its caller adds.
''' </summary>
Friend Class Type_Param_Define_Dates
    Public Name As String
    Public Text As String
    Public Start_time As Date
    Public Start_day As Date
    Public Choix_date_type As String = ""
    Public ReadOnly Drop_Down As New ToolStripDropDown
    Public ReadOnly Btn_Valider_choix_CLOUD_Modifier_Date As New Button With {.Text = "Valider", .Dock = DockStyle.Bottom}
    Private ReadOnly Choix As New DateTimePicker With {.Dock = DockStyle.Top}

    Public Sub New()
        Dim panneau As New Panel With {.Size = New Size(200, 60)}
        panneau.Controls.Add(Btn_Valider_choix_CLOUD_Modifier_Date)
        panneau.Controls.Add(Choix)
        Drop_Down.Items.Add(New ToolStripControlHost(panneau))
        AddHandler Drop_Down.Opening, Sub()
                                          If Choix_date_type = "Heure" Then
                                              Choix.Format = DateTimePickerFormat.Time
                                              Choix.ShowUpDown = True
                                              Choix.Value = Start_day.Date + Start_time.TimeOfDay
                                          Else
                                              Choix.Value = Start_day
                                          End If
                                      End Sub
        AddHandler Btn_Valider_choix_CLOUD_Modifier_Date.Click, Sub()
                                                                     GV_Date_Add = Choix.Value
                                                                     Drop_Down.Close()
                                                                 End Sub
    End Sub
End Class
End Namespace
