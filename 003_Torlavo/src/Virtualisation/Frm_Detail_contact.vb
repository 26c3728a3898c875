' Backs a contact detail form that is opened for one contact id. The constructor stores that id
' and keeps its own references to the form's company, address, postcode, town, country, fax,
' phone, mail and contact-name controls. The private fields point at the same control objects the
' designer creates, so a change made through either name shows on the form.
Imports System.Data.SqlClient
Imports VIBlend.WinForms.Controls
Imports Torlavo.Fonction_Communes

Namespace Virtualisation
Partial Class Frm_Detail_contact
    ''' <summary>
    ''' Held per instance, so each open form keeps the id of its own contact.
    ''' </summary>
    Private _id_contact As String = ""
    ''' <summary>
    ''' Each field is a reference to a control, not a copy, so reading or writing its Text acts on
    ''' the visible control.
    ''' </summary>
    Private _Composant_Txt_Particule As ComboBox
    Private _Composant_Txt_Societe As TextBox
    Private _Composant_Txt_Adresse As TextBox
    Private _Composant_Txt_CP As TextBox
    Private _Composant_Cmb_ville As ComboBox
    Private _Composant_Txt_Pays As ComboBox
    Private _Composant_Txt_Fax As TextBox
    Private _Composant_Txt_Tel As TextBox
    Private _Composant_Txt_Mail As TextBox
    Private _Composant_Txt_Contact As TextBox


    ''' <summary>
    ''' The id is taken ByRef, but the constructor only reads it, so the caller's variable keeps its
    ''' value.
    ''' </summary>
    Public Sub New(ByRef __id_contact As String)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        _id_contact = __id_contact
        ' These copies must come after InitializeComponent, because the designer controls are only
        ' created there and would be Nothing before it.
        _Composant_Txt_Societe = Txt_Societe
        _Composant_Txt_Adresse = Txt_Adresse
        _Composant_Txt_CP = Txt_CP
        _Composant_Cmb_ville = Cmb_ville
        _Composant_Txt_Pays = Txt_Pays
        _Composant_Txt_Fax = Txt_Fax
        _Composant_Txt_Tel = Txt_Tel
        _Composant_Txt_Mail = Txt_Mail
        _Composant_Txt_Contact = Txt_Contact
    End Sub

    Public Sub Traduction(ByVal _Langue As Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel)

    End Sub
    Public Sub Initialiser_Champs_Importation(ByRef Cmb_DO_Civilite As ComboBox, ByRef Txt_DO_Societe As TextBox, ByRef Txt_DO_Adresse As TextBox, ByRef Txt_DO_CP As TextBox, ByRef Txt_DO_Ville As ComboBox, ByRef Txt_Pays As ComboBox, ByRef Txt_DO_Fax As TextBox, ByRef Txt_DO_Tel As TextBox, ByRef Txt_DO_Mail As TextBox, ByRef Txt_DO_contact As TextBox)

    End Sub
    Public Sub Initialiser_Champs_Importation_Appliquer_les_champs()

    End Sub
    Public Sub Initialiser_Champs_Importation_Re_Importer_les_champs()

    End Sub

    Private Sub Frm_Detail_contact_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Btn_EnvoieMail1_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub MAJ_rensanor_Click(sender As Object, e As EventArgs)

    End Sub
    Private Sub MAJ_contact(ByRef _contact As C_Contact, sauver_dans_class As Boolean)

    End Sub

    ''' <summary>
    ''' The two MAJ_contact_tr overloads are chosen at compile time by the control's type: a VIBlend
    ''' vComboBox here, a TextBox in the next one.
    ''' </summary>
    Private Sub MAJ_contact_tr(ByRef _control As VIBlend.WinForms.Controls.vComboBox, ByRef champs As String, sauver_dans_class As Boolean)

    End Sub
    Private Sub MAJ_contact_tr(ByRef _control As TextBox, ByRef champs As String, sauver_dans_class As Boolean)

    End Sub

    Private Sub Btn_quitter_Click(sender As Object, e As EventArgs)

    End Sub


    Private Sub Btn_enregistrer_Click(sender As Object, e As EventArgs)

    End Sub


    Private Sub Txt_CP_TextChanged(sender As Object, e As KeyEventArgs)

    End Sub

    Private Sub Txt_CP2_TextChanged(sender As Object, e As KeyEventArgs)

    End Sub

    Private Sub Txt_Tel_prive_TextChanged(sender As Object, e As EventArgs)

    End Sub
    Private Sub Txt_Tel_KeyPress(sender As Object, e As KeyEventArgs)

    End Sub
End Class
End Namespace
