Imports System.ComponentModel
Imports System.IO
Imports System.Management
Imports Torlavo.Fonction_Communes.User_Control
Imports Torlavo.Fonction_Communes.C_Langues_Logiciel
Imports Torlavo.Virtualisation
Imports Newtonsoft.Json
Imports System.Management.ManagementObjectSearcher
Imports VIBlend.WinForms.Controls

Namespace Torlavo.mAmiPostLabo
Friend Class FrameAmiante_Envoi_Prelevement
    Private _Liste_id_prelevements As List(Of Integer)
    Public liste_Commande_Prelevement As List(Of Torlavo.Virtualisation.C_Commande_Prelevement)
    Private _chemin_du_fichier_de_config As String
    Private _liste_C_Donnees_Labo_Amiante As List(Of C_Labo_Amiante_Gestion_Amiante)


    Friend CtrlMsg_Wait_frm As Ctrl_Wait_frm
    Private _affichmsg_Wait_frm As Boolean


    Sub New(ByRef __Liste_id_prelevements As List(Of Integer))

        ' Cet appel est requis par le designer.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        _Liste_id_prelevements = __Liste_id_prelevements
    End Sub


    Private Sub FrameAmiante_Envoi_Prelevement_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            With Panel_utilisateur
                ' Centres the panel in the form size less 10 horizontally and 35 vertically. The
                ' Double result is rounded into the Integer. For example, a form 812 wide with the
                ' panel 770 wide gives (802 - 770) / 2 = 16.
                .Left = ((Me.Width - 10) - .Width) / 2
                .Top = ((Me.Height - 35) - .Height) / 2
            End With

            'définition du chemin de sauvegarde de la config utilisateur
            _chemin_du_fichier_de_config = Application.StartupPath & "\Liste_user_frm_priorities.config"

            ' The empty first entry makes SelectedIndex 0 mean "no civility". The selection
            ' handler relies on this when it resets the combo.
            CmbCiviliteA.Items.Add("")
            CmbCiviliteA.Items.Add("M")
            CmbCiviliteA.Items.Add("Mme")

            ActualiserCmb_API_Laboratoire()
            Actualiser_DTGV_Prelevements()
        Catch ex As Exception
            ' Any failure while loading only shows this message and the form stays open.
            MsgBox("une erreur est survenue dans le chargement de la feuille de Paramétrage.")
        End Try
    End Sub

    Private Sub Lbl_Notice_Solriria_Click(sender As Object, e As EventArgs) Handles Lbl_Notice_Solriria.Click
        System.Diagnostics.Process.Start("https://wiki.example/page/Tableau-des-codes-matrices-selon-la-norme-NF-X46%E2%80%90021-pour-les-mat%C3%A9riaux-homog%C3%A8nes-ou-non-homog%C3%A8nes")
    End Sub

    Private Sub txt_login_GestionAmiante_TextChanged(sender As Object, e As EventArgs) Handles txt_login_GestionAmiante.TextChanged
        Try
            ' The box starts in DimGray and turns black as soon as its text changes.
            Me.txt_login_GestionAmiante.ForeColor = Color.Black
        Catch
        End Try
    End Sub

    Private Sub txt_login_GestionAmiante_MouseUp(sender As Object, e As MouseEventArgs) Handles txt_login_GestionAmiante.MouseUp
        Try
            ' The text is cleared on click only when it is exactly "Login".
            If Me.txt_login_GestionAmiante.Text = "Login" Then
                Me.txt_login_GestionAmiante.Text = ""
            End If
        Catch
        End Try
    End Sub

    Private Sub txt_mdp_GestionAmiante_TextChanged(sender As Object, e As EventArgs) Handles txt_mdp_GestionAmiante.TextChanged
        Try
            Me.txt_mdp_GestionAmiante.ForeColor = Color.Black
        Catch
        End Try
    End Sub

    Private Sub txt_mdp_GestionAmiante_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txt_mdp_GestionAmiante.MouseUp
        Try
            ' The text is cleared on click only when it is exactly "Mot de passe".
            If Me.txt_mdp_GestionAmiante.Text = "Mot de passe" Then
                Me.txt_mdp_GestionAmiante.Text = ""
            End If
        Catch
        End Try
    End Sub


    Private Sub ActualiserCmb_API_Laboratoire()
        Try
            'Récupération des laboratoires Amiante suivi par le logiciel
            _liste_C_Donnees_Labo_Amiante = C_Labo_Amiante_Gestion_Amiante.Charge_liste_Labo_Amiante_API_Donnees()

            'Ajout de ces laboratoire dans le cmbBox laboratoires
            Cmb_API_Laboratoire.Items.Clear()

            For Each I_C_Donnees_Labo_Amiante In _liste_C_Donnees_Labo_Amiante
                Cmb_API_Laboratoire.Items.Add(I_C_Donnees_Labo_Amiante.Nom_Labo_Amiante_API)
            Next

            'Sélection automatique du laboratoire si un seul laboratoire est enregistré

            If _liste_C_Donnees_Labo_Amiante.Count = 1 Then
                ' Items.Clear left the index at -1, so this assignment raises
                ' SelectedIndexChanged, which fills the contact fields.
                Cmb_API_Laboratoire.SelectedIndex = 0


                Lbl_delais_constates.Text = "1,1"
                VTabControl1.Enabled = True
                VTabControl1.ActiveTabPage = VTabPage_Info
            Else
                ' With zero or several laboratories the tabs stay disabled until the user picks
                ' one.
                VTabControl1.Enabled = False
            End If

        Catch ex As Exception
            MsgBox("une erreur est survenue dans le chargement des laboratoires.")
        End Try
    End Sub

    Private Sub Actualiser_DTGV_Prelevements()
        Try
            DTGV_Prelevements.Rows.Clear()
            'Alimentation du DTGV à partir des prélèvements sélectionnés. 
            For i = 0 To _Liste_id_prelevements.Count - 1
                Dim x As Integer
                ' Adds one row per prelevement id, so the row count checked before sending equals
                ' the id count. The first column is hidden.
                x = DTGV_Prelevements.Rows.Add(New String() {"", "valeur", "valeur", "valeur"})

            Next

        Catch ex As Exception
            MsgBox("il y a eu un problème dans le chargement des prelevements")
        End Try
    End Sub


    '########################################## DEBUT DE LA GESTION DU Wait_frm ##########################################
#Region "Wait_frm"
    'Déclaration de l'event du Wait_frm
    Public Event Affichage_PnlMsg_Wait_OFF(value As Boolean)
    'Déclaration de l'event du Wait_frm
    Public Event Affichage_PnlMsg_Wait(value As Boolean)

    Public Property Affichage_message_Wait() As Boolean
        Get
            ' The getter returns True whatever was last set. Only the setter has an effect, and it
            ' disables the form while the value is True.
            Return True
        End Get
        Set(value As Boolean)
            'Quand on active : enabled.
            'Quand on désactive : disabled.
            Me.Enabled = Not value
        End Set
    End Property
    'Création procedure d'affichage
    Private Sub Affichage_PnlMsg_Wait_tr_handle()
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf Affichage_PnlMsg_Wait_tr_handle))
            Exit Sub
        End If
        PnlMsg_Wait.Enabled = False
        PnlMsg_Wait.Visible = True
        With PnlMsg_Wait
            .Top = 10 + ((Panel_utilisateur.Height - .Height) / 2)
            .Left = (Panel_utilisateur.Width - .Width) / 2
        End With

        PnlMsg_Wait.BackColor = Color.White
        PnlMsg_Wait.BringToFront()
        ' Dock Fill makes the panel cover Panel_utilisateur entirely while it is shown. This
        ' replaces the Top and Left set just above.
        PnlMsg_Wait.Dock = DockStyle.Fill
        PnlMsg_Wait.BackgroundImageLayout = ImageLayout.Stretch
        Dim _CtrlMsg_Wait_frm As New Ctrl_Wait_frm
        CtrlMsg_Wait_frm = _CtrlMsg_Wait_frm
        With _CtrlMsg_Wait_frm
            .Hauteur = PnlMsg_Wait.Height

            ' Centres the wait control inside the panel after its height has been set to the
            ' panel's height.
            .Top = (PnlMsg_Wait.Height - .Height) / 2
            .Left = (PnlMsg_Wait.Width - .Width) / 2


        End With
        PnlMsg_Wait.Controls.Add(_CtrlMsg_Wait_frm)
        PnlMsg_Wait.Refresh()
    End Sub
    'Création procedure d'affichage
    Private Sub Affichage_PnlMsg_Wait_tr()
        Dim r1 As New Threading.Thread(AddressOf Affichage_PnlMsg_Wait_tr_handle, Threading.Thread.CurrentThread.Priority)
        r1.Start()
        ' Messages are pumped with DoEvents until the thread ends, so the form keeps repainting
        ' while it waits.
        While r1.IsAlive
            Application.DoEvents()
        End While

    End Sub

    '--------------------------------------------------------------------------------------------------------

    'gestion evenement wait_frm
    'Création procedure de disparition
    Private Sub Affichage_PnlMsg_Wait_tr_handle_OFF()
        PnlMsg_Wait.Enabled = False
        PnlMsg_Wait.Visible = False
    End Sub

    'Création procedure de disparition
    Private Sub Affichage_PnlMsg_Wait_tr_OFF()
        Dim r1 As New Threading.Thread(AddressOf Affichage_PnlMsg_Wait_tr_handle_OFF)
        r1.Start()
        While r1.IsAlive
            Application.DoEvents()
        End While
    End Sub

#End Region
    '########################################## FIN DE LA GESTION DU Wait_frm ##########################################

    Private Sub Btn_Gestionlabo_Click(sender As Object, e As EventArgs) Handles Btn_Gestionlabo.Click
        ' Opened modeless. The laboratory list here is reloaded only through
        ' Btn_Gestionlabo_Actualiser.
        Dim account As New Torlavo.mAmiPostLabo.FrameAmiante_Gestion_Commande(0)
        account.Visible = True
    End Sub

    Private Sub Btn_Gestionlabo_Actualiser_Click(sender As Object, e As EventArgs) Handles Btn_Gestionlabo_Actualiser.Click
        ' Reloads the laboratories from scratch. With more than one, the tabs are disabled again
        ' until a selection is made.
        ActualiserCmb_API_Laboratoire()
    End Sub

    Private Sub Cmb_API_Laboratoire_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Cmb_API_Laboratoire.SelectedIndexChanged
        Try
            'Sélection automatique du premier nom de contact et de l'e-mail associé 
            TxtNomA.Text = _liste_C_Donnees_Labo_Amiante.Item(Cmb_API_Laboratoire.SelectedIndex).Nom_contact_Labo
            TxtNomPrenomA.Text = _liste_C_Donnees_Labo_Amiante.Item(Cmb_API_Laboratoire.SelectedIndex).Prenom_contact_Labo
            ' Index 0 is the empty civility entry.
            CmbCiviliteA.SelectedIndex = 0
            TxtFonctionA.Text = _liste_C_Donnees_Labo_Amiante.Item(Cmb_API_Laboratoire.SelectedIndex).Fonction_contact_Labo
            TxtEmailA.Text = _liste_C_Donnees_Labo_Amiante.Item(Cmb_API_Laboratoire.SelectedIndex).Email_contact_Labo
            TxtTelA.Text = _liste_C_Donnees_Labo_Amiante.Item(Cmb_API_Laboratoire.SelectedIndex).Telephone_contact_Labo

            'Affichage du temps de traitement moyen estimé
            Lbl_delais_constates.Text = "1,1"

            VTabControl1.Enabled = True
            VTabControl1.ActiveTabPage = VTabPage_Info

        Catch ex As Exception
            VTabControl1.Enabled = False
        End Try
    End Sub

    Private Sub Sauver_config_fenetre_EnvoiePrelevement()
        Try
            Dim writer As New System.Xml.Serialization.XmlSerializer(GetType(List(Of Form)))
            Dim file As System.IO.StreamWriter =
                    New System.IO.StreamWriter(_chemin_du_fichier_de_config)

        Catch ex As Exception
            MsgBox("une erreur est survenue dans la sauvegarde de la configuration utilisateur")
        End Try
    End Sub


    Private Sub Btn_Transmettre_Click(sender As Object, e As EventArgs) Handles Btn_Transmettre.Click

        Try
            ' Without a selected laboratory the list item used below cannot be read. The message
            ' is shown in the reference label.
            If Cmb_API_Laboratoire.SelectedIndex = -1 Then
                Lbl_Reference.Text = "Choisissez un  laboratoire !"

                Exit Sub
            End If
            ' With no rows there is nothing to send and the click returns without a message.
            If DTGV_Prelevements.Rows.Count = 0 Then
                Exit Sub
            End If
            '### Affichage du pnl d'information sur la transmission de la commande à Gestion_amiance###
            Affichage_PnlMsg_Wait_tr()


            '### Texte de la commande ###
            Dim Texte_commande As String
            Texte_commande = Txt_Commentaire_commande.Text

            '### Création des 2 listes de commandes à transmettre à Gestion_amiante ###

            Dim _liste_commande_a_traiter As New List(Of C_Commande_Labo)
            Dim _liste_des_ID_prelevement_a_traiter As New List(Of Integer)
            Dim delais_estime_traitement As Integer

            'Utile pour attribuer une clef unique au prélèvement, afin que le gestionnaire amiante la sauvegarde dans sa base SQL 
            'Cela permet de faire le lien avec la clef du prélèvement sur Torlavo.
            Dim Date_heure_prelevement As String = Now.ToFileTimeUtc

            '### Création de la Commande_Labo de transmission des prélèvements au laboratoire sélectionné ###
            Dim objet_commande As String


            Dim objet As C_Commande_Labo

            'Récupération de l'adresse email de réception du laboratoire sélectionné  
            'Ainsi que le type de Pl_amiante traité par le Laboratoire 

            Dim _C_Donnees_Labo_Amiante As C_Labo_Amiante_Gestion_Amiante = _liste_C_Donnees_Labo_Amiante.Item(Cmb_API_Laboratoire.SelectedIndex)

            'Génération du code client Torlavo à partir du SIREN
            Dim code_client_Torlavo As String = "LIC-" & _liste_C_Donnees_Labo_Amiante.Item(Cmb_API_Laboratoire.SelectedIndex).CLIENT_SIREN_LAB_ACCRED_MGR

            objet_commande = Cmb_API_Laboratoire.Text
            'concernant le client_id, on récupère l'id du client_siren, car c'est la seul donnée fiable et unique en notre possession.
            objet = New Torlavo.Virtualisation.C_Commande_Labo(_C_Donnees_Labo_Amiante.Type_de_PL_Amiante, objet_commande, _C_Donnees_Labo_Amiante.Cle_API_Laboratoire, Date_heure_prelevement, Cmb_API_Laboratoire.Text, _C_Donnees_Labo_Amiante.CLIENT_SIREN_LAB_ACCRED_MGR, code_client_Torlavo, _C_Donnees_Labo_Amiante.API_Mail)
            objet.Ajout_commande_prelevement(New C_Commande_Prelevement)
            objet.Ajout_commande_contact_payeur(New C_Contact_Payeur())

            '### Prélèvement à envoyer
            objet.Nom_Labo_PL = Cmb_API_Laboratoire.Text
            objet.Ajout_commande_contact_payeur(New C_Contact_Payeur())

            objet.Texte_commande = ""

            objet.Num_PL = ""


            'récupération automatique des informations du bloc "Institutions" sur la prochaine fenêtre
            objet.Nom_du_client = BLL_NomInstit.Text
            objet.CODE_TIC_Client = BLL_code_TIC.Text
            objet.Nom_du_labo_client = BLL_NominstitFS.Text

            '#########################
            'Attribution de l'email de l'utilisateur comme adresse email de réponse
            objet.Email_Client = BLL_Email.Text

            ' Replaces the earlier empty text with the user's comment. The delay line is appended
            ' to it later.
            objet.Texte_commande = Texte_commande

            'Déclaration du payeur
            objet.DECLARATION_DU_PAYEUR = False

            'Est ce que la commande est une commande test, c'est à dire que les analyses ne seront pas faites (gain en temps pour tester l'ouverture à travers l'API)

            objet.Mode_test = Chk_Commande_mode_test.Checked


            '################################################
            '### Commande_Labo de transmission des prélèvements à Gestion_amiante ###
            _liste_commande_a_traiter.Add(objet)

            'Mise à jour de la liste des prélèvements à traiter
            For Each ID_prelevement_a_traiter In _Liste_id_prelevements
                _liste_des_ID_prelevement_a_traiter.Add(ID_prelevement_a_traiter)
            Next

            'Déclaration des identifiants de prelevement_amiante aux différentes commandes :
            For Each Commande_Labo In _liste_commande_a_traiter
                For Each ID_prelevement_a_traiter In _Liste_id_prelevements
                    Dim ID_Commande_Prelev = New C_Commande_Prelevement(2, ID_prelevement_a_traiter)
                    Commande_Labo.Liste_commande_prelevement.Add(ID_Commande_Prelev)
                Next
            Next

            'C'est la fin du chargement
            RaiseEvent Affichage_PnlMsg_Wait_OFF(False)
            PnlMsg_Wait.Visible = False


            'Déclaration du temps moyen de traitement au moment de la prise d'échantillon par le laboratoire.

            Dim temps_traitement_actuel As String = Lbl_delais_constates.Text
            ' The stored delay is the integer 1, separate from the label text that goes into the
            ' comment.
            delais_estime_traitement = 1

            'Génération automatique de la commande envoyée Gestion amiante
            For Each Commande_a_traiter In _liste_commande_a_traiter
                'Ajout du commentaire sur les délais de traitement prévisionel
                Commande_a_traiter.Texte_commande &= vbCrLf + "Delais de traitement moyen estimé : " + temps_traitement_actuel + " jours."
                'Ajout du délais de traitement estimé dans la base de données du logiciel :
                Commande_a_traiter.Delais_estime_traitement = delais_estime_traitement

                ' Each order is serialized and written before the next one starts, and the click
                ' waits for it, so trace entries keep the order of the list.
                Dim task_Envoi_mail_ge_a_Ge_commande As System.Threading.Tasks.Task = System.Threading.Tasks.Task.Factory.StartNew(Sub() Lancer_Transmission_Tread_tr(Commande_a_traiter))
                task_Envoi_mail_ge_a_Ge_commande.Wait()
                If task_Envoi_mail_ge_a_Ge_commande.Exception IsNot Nothing Then
                    Throw task_Envoi_mail_ge_a_Ge_commande.Exception
                End If
            Next

        Catch ex As Exception
            PnlMsg_Wait.Visible = False
            MsgBox("une erreur est survenue dans la transmission de la commande : " & ex.Message)
        End Try
    End Sub

    Private Sub Lancer_Transmission_Tread_tr(ByVal _C_Commande_Labo As C_Commande_Labo)
        ' Runs on a pool thread started by Task.Factory.StartNew. It reads only the order passed
        ' in and no control of the form.
        Try
            'SERIALISATION
            Dim _dossier_Prelevement_json As String = JsonConvert.SerializeObject(_C_Commande_Labo)



            'TRACE de la commande envoyée
            Dim Nom_du_fichier_json As String = Application.StartupPath & "\commande_envoyée_à_Gestion_Amiante_via_API_" & DateAndTime.Today.ToShortDateString.Replace("/", "_") & ".trclie"
            'Enregistrement du fichier Json
            If System.IO.File.Exists(Nom_du_fichier_json) Then
                ' The existing daily file is opened in append mode and a CRLF follows each entry
                ' written here.
                Dim Writer As StreamWriter = New StreamWriter(Nom_du_fichier_json, True)

                Writer.Write(_dossier_Prelevement_json)
                Writer.Write(vbCrLf)
                Writer.Close()

            Else

                ' The file does not exist yet, so this call creates it and writes the first entry
                ' with a CRLF after it.
                System.IO.File.AppendAllText(Nom_du_fichier_json, _dossier_Prelevement_json & vbCrLf, System.Text.Encoding.UTF8)
            End If

            'Envoi de la commande au laboratoire ; ses prélèvements enregistrés sont gardés pour la synchronisation des résultats
            Fonction_Communes.C_prelevement_Labo.Enregistrer_commande(Fonction_Communes.Rep_Client_Courant, C_Labo_Amiante_Gestion_Amiante.Envoyer_commande(_C_Commande_Labo, _dossier_Prelevement_json))

        Catch ex As Exception

            Throw ex
        End Try
    End Sub

    Private Sub Btn_Annuler_Click(sender As Object, e As EventArgs) Handles Btn_Annuler.Click
        Me.Close()
    End Sub

    Private Sub Label4_Click(sender As Object, e As EventArgs) Handles Label4.Click

    End Sub

    Private Sub Label4_DoubleClick(sender As Object, e As EventArgs) Handles Label4.DoubleClick

    End Sub

    Private Sub Btn_Société_Click(sender As Object, e As EventArgs) Handles Btn_Société.Click

    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

    End Sub

    Private Sub VTabControl1_SelectedIndexChanged(sender As Object, e As EventArgs)
        Try

        Catch ex As Exception

        End Try
    End Sub

    Public Sub Traduction(_Langue As C_Langue_Logiciel)

    End Sub

End Class
End Namespace
