' Shows one CREP description line of the client dossier in the frame's combo boxes and text box,
' then writes the edited values back and saves them. On Load, afficher_description fills the
' controls from Description_Pieces_CREP; if the caller set none, it first takes the dossier's
' first saved CREP line. The Enregistrer button runs Enregistrer_Description. That method copies
' the same fifteen fields back using the same control-to-property pairs, registers the object in
' the dossier's list and calls Sauvegarde_description with the dossier's folder and base. Both
' methods must keep identical pairs, or a value shown under one field is saved under another.
#Region "Imports"

Imports Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel
Imports Torlavo.Fonction_Communes.C_Langues_Logiciel
Imports Torlavo.Fonction_Communes
Imports Torlavo.Virtualisation.C_Valeur
Imports Torlavo.Virtualisation.C_General_Desciption_Pieces_CREP
Imports Torlavo.Virtualisation.C_General_Desciption_Pieces_BOI
Imports Torlavo.Virtualisation.C_Desciption_CREP
Imports Torlavo.Virtualisation.C_Description_BOI
Imports Torlavo.Virtualisation.C_Composant_CREP
Imports Torlavo.Virtualisation.C_Localisation_Element_CREP
Imports Torlavo.Virtualisation.C_Localisation_Element_BOI
Imports Torlavo.Virtualisation
Imports System.Data.OleDb
Imports System.Data
Imports System.ComponentModel

#End Region

Partial Friend Class FrameDescription_Crep

#Region "Déclarations des objets"

    ''' <summary>
    ''' Created in the constructor with the frame itself and two True flags, and held here so the
    ''' sizer stays referenced for as long as the frame.
    ''' </summary>
    Private cs As Torlavo.Control_Vblend.C_Sizer


    Friend Str() As String 'String contenant les libellés des types de UO


    Private _formloaded As Boolean  '-> determine si le formulaire a ou non était chargé controle relatif au chargement du typeUO
    ''' <summary>
    ''' Friend so the caller can hand in the line to edit before the frame loads. If it is still
    ''' Nothing at Load, afficher_description fills it. Enregistrer_Description writes into this
    ''' same object, so the edits also reach any list that already holds it.
    ''' </summary>
    Friend Description_Pieces_CREP As C_General_Desciption_Pieces_CREP
    Friend Description_Pieces_Parasites_Amiante As C_General_Desciption_Pieces_CREP

    Friend bouton_termites_appelnt As Button
#End Region

#Region "Constructeur"

#End Region

#Region "Traduction"
    ''' <summary>
    ''' _Langue is not read. The captions come from the resource manager for FrameDescription_Crep,
    ''' so GetString follows the current UI culture. A missing key returns Nothing, which leaves
    ''' that caption empty.
    ''' </summary>
    Public Sub Traduction(ByVal _Langue As C_Langues_Logiciel.C_Langue_Logiciel)
        With Me
            Dim UIC As New ComponentModel.ComponentResourceManager(GetType(FrameDescription_Crep))
            .VTabPage1.Text = UIC.GetString("TabPage1.Text")
            .VTabPage2.Text = UIC.GetString("TabPage2.Text")
            .VTabPage3.Text = UIC.GetString("TabPage3.Text")
            .ButtonOk.Text = UIC.GetString("ButtonOk.Text")
            .ButtonSeparateur.Text = UIC.GetString("ButtonSeparateur.Text")
            .Label1.Text = UIC.GetString("Label1.Text")
            .Label2.Text = UIC.GetString("Label2.Text")
            .Label3.Text = UIC.GetString("Label3.Text")
            .Label4.Text = UIC.GetString("Label4.Text")
            .Label5.Text = UIC.GetString("Label5.Text")
            .Label6.Text = UIC.GetString("Label6.Text")
            .Label9.Text = UIC.GetString("Label9.Text")
            .Label23.Text = UIC.GetString("Label23.Text")
            .Label24.Text = UIC.GetString("Label24.Text")
            .Label25.Text = UIC.GetString("Label25.Text")
            .Label20.Text = UIC.GetString("Label20.Text")
            .Label18.Text = UIC.GetString("Label18.Text")
            .Label19.Text = UIC.GetString("Label19.Text")
            .Label21.Text = UIC.GetString("Label21.Text")
            .Label16.Text = UIC.GetString("Label16.Text")
            .Label17.Text = UIC.GetString("Label17.Text")

            ' VLabel1 is not taken from resources. It is built from the current text of
            ' txt_Composant_Termite plus a colon, so it reflects whatever that control shows when
            ' Traduction runs.
            .VLabel1.Text = .txt_Composant_Termite.Text & " :"
        End With
    End Sub
#End Region

    ''' <summary>
    ''' verrou is not used here. The sizer is created only after InitializeComponent, so the frame's
    ''' controls exist before the sizer receives the frame.
    ''' </summary>
    Public Sub New(Optional ByVal verrou As Boolean = False)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        'Ajout de la taille
        cs = New Torlavo.Control_Vblend.C_Sizer(Me, True, True)
    End Sub
#Region "Evénements du Formulaire"
    ''' <summary>
    ''' Load fires before the first display, so any description the caller sets between New and
    ''' showing the frame is the one that gets displayed.
    ''' </summary>
    Private Sub Frm_Description_Crep_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        afficher_description()
    End Sub
#End Region

#Region "Evénement sur les boutons d'ajout / suppression"
    '--Supp l'ajout dans une listnb--'

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ButtonEff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEff.Click

    End Sub


    Private Sub ButtonSupp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSupp.Click

    End Sub

    Private Sub ButtonOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOk.Click

    End Sub

    ''' <summary>
    ''' Saving goes only through this button. Enregistrer_Description reads the controls at the
    ''' moment of the click.
    ''' </summary>
    Private Sub BtnEnregistrer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEnregistrer.Click
        Enregistrer_Description()
    End Sub


#End Region

#Region "Chargement du complément de description"

#Region "Chargement des fonctions"

#Region "Chargement des fonctions Termites"
    Private Sub Chargement_Termites()

    End Sub
#End Region

#Region "Chargement des fonctions CREP"
    Private Sub Chargement_CREP()

    End Sub
#End Region
#End Region

#Region "Affichage des infos"
    ''' <summary>
    ''' Shows the element's description (Description_Pieces_CREP); where none is handed in, the dossier's saved
    ''' description is read and its first CREP line shown (a new line when it has none).
    ''' </summary>
    Friend Sub afficher_description()
        ' Example: when the frame opens with no line handed in, Charger_General_Description reads
        ' the dossier's descriptions and then the first CREP line is taken. If the list is Nothing
        ' or has no items, the ?. and If(...) return a new empty line, so the With block below
        ' never receives Nothing.
        If Description_Pieces_CREP Is Nothing Then
            Charger_General_Description()
            Description_Pieces_CREP = If(Mdl_000_Virtualiser_Dossier_Client.VDossier_Client.General_Liste_Desciption_CREP?.FirstOrDefault(), New C_General_Desciption_Pieces_CREP())
        End If
        ' Each property goes to a fixed control, and Enregistrer_Description reads the same
        ' controls back. A new field must therefore be added in both places with the same pairing.
        With Description_Pieces_CREP
            Cmb_Localisation_element.Text = .Piece
            Cmb_Repere.Text = .Repere_plan
            Cmb_Nom_UD.Text = .Nom_UD
            Cmb_No_UD.Text = .Num_UD
            Cmb_Partie.Text = .Partie_mesuree
            Cmb_Hauteur.Text = .Hauteur
            Cmb_Subsrtat.Text = .Substrat
            Cmb_Revetement.Text = .Revetement_apparent
            Cmb_mesure.Text = .Mesure
            Txt_Precision.Text = .Precision_de_la_mesure
            Cmb_Type_Degradation.Text = .Type_degradation
            Cmb_Nature_Degradation.Text = .Nature_degradation
            Cmb_Classement_Auto.Text = .Classement
            Cmb_Observation.Text = .Raison_non_mesure
            Cmb_Facteurs_degradation_bati.Text = .Degradation_du_bati
        End With
    End Sub
#End Region
#End Region

#Region "Evénement pour confirmer le choix d'une piece"


#End Region


#Region "Gestion de la suppression de la sélection dans une liste de type checkbox"
    ''' <summary>
    ''' Puts what the frame shows back in the element's description, adds it to the dossier's CREP lines where it is
    ''' new, and saves the dossier's descriptions in its base.
    ''' </summary>
    Private Sub Enregistrer_Description()
        ' Assumes Description_Pieces_CREP is set, as it is after Load. If it were still Nothing,
        ' the first assignment would throw. The values go into that same object, so a line that
        ' came from the dossier list is updated in place.
        With Description_Pieces_CREP
            .Piece = Cmb_Localisation_element.Text
            .Repere_plan = Cmb_Repere.Text
            .Nom_UD = Cmb_Nom_UD.Text
            .Num_UD = Cmb_No_UD.Text
            .Partie_mesuree = Cmb_Partie.Text
            .Hauteur = Cmb_Hauteur.Text
            .Substrat = Cmb_Subsrtat.Text
            .Revetement_apparent = Cmb_Revetement.Text
            .Mesure = Cmb_mesure.Text
            .Precision_de_la_mesure = Txt_Precision.Text
            .Type_degradation = Cmb_Type_Degradation.Text
            .Nature_degradation = Cmb_Nature_Degradation.Text
            .Classement = Cmb_Classement_Auto.Text
            .Raison_non_mesure = Cmb_Observation.Text
            .Degradation_du_bati = Cmb_Facteurs_degradation_bati.Text
        End With
        With Mdl_000_Virtualiser_Dossier_Client.VDossier_Client
            ' Creates the list when the dossier has none yet, so the Contains and Add below can
            ' run.
            If .General_Liste_Desciption_CREP Is Nothing Then .General_Liste_Desciption_CREP = New List(Of C_General_Desciption_Pieces_CREP)
            ' Contains uses Equals, which compares references unless the class overrides it. A
            ' line taken from the list at Load is therefore not added again. A new line (from an
            ' empty dossier) is appended on the first save, and later saves add nothing.
            If Not .General_Liste_Desciption_CREP.Contains(Description_Pieces_CREP) Then .General_Liste_Desciption_CREP.Add(Description_Pieces_CREP)
        End With
        ' Runs after the list update so that a newly added line is included in what
        ' Sauvegarde_description writes. It receives the dossier's absolute folder and the
        ' dossier's base.
        Sauvegarde_description(Mdl_000_Virtualiser_Dossier_Client.VDossier_Administratif.Admin.Rep_Absolu_dossier_client, Mdl_000_Virtualiser_Dossier_Client.Base_Dossier_Client)
    End Sub

#End Region

#Region "	MAJ descriptif"
#Region "Termites/Insectes à larves xylophages"

    Private Sub Chk_Lst_Bx_Termites_Ep_indices_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    'Modif du descriptif-->Termites
    Private Sub MAJ_descriptif_termites()


    End Sub


    Private Sub Chk_Lst_Bx_Parasite_Ep_indices_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub MAJ_descriptif_parasite()


    End Sub

    Private Sub Chk_Lst_Bx_Champi_Ep_indices_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub MAJ_descriptif_Champignons()


    End Sub

    Private Sub Txt_Precision_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Txt_Precision_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

#End Region
#End Region

#Region "Modification de la taille de la div"
    Private Sub Frm_Description_Crep_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize



    End Sub

    Private Sub Cmb_mesure_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

    End Sub

    Private Sub Cmb_mesure_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


#End Region

End Class
