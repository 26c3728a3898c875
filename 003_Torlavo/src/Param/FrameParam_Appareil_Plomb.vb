Imports Torlavo.Virtualisation

Namespace Param
Partial Class FrameParam_Appareil_Plomb

    ''' <summary>
    ''' Set only in the constructor, so the form never switches to a different device while it is
    ''' open.
    ''' </summary>
    Private _Appareil_CREP_EnCours As C_Donnees_Appareils_CREP

    ''' <summary>
    ''' InitializeComponent must run first so the designer controls exist before the rest of the
    ''' form uses them.
    ''' </summary>
    Public Sub New(ByRef __Appareil_CREP_EnCours As C_Donnees_Appareils_CREP)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        _Appareil_CREP_EnCours = __Appareil_CREP_EnCours

    End Sub
    Public Sub Traduction(_Langue As Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel)

    End Sub
    ''' <summary>
    ''' Each device field is copied into its own text box, and Actualiser_class maps the same fields
    ''' back in the same pairs. A field added to one of these two methods must also be added to the
    ''' other, or its value will be dropped or will never be shown.
    ''' </summary>
    Private Sub FrameParam_LaboAmiante_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The device handed in is shown as saved.
        Txt_BD_Appareil_Nom.Text = _Appareil_CREP_EnCours.nom
        Txt_BD_Appareil_NumSerie.Text = _Appareil_CREP_EnCours.num_serie
        Txt_BD_Appareil_Fabricant.Text = _Appareil_CREP_EnCours.fabricant
        Txt_BD_Appareil_Modele.Text = _Appareil_CREP_EnCours.modele
        Txt_BD_Appareil_TypeSource.Text = _Appareil_CREP_EnCours.type_source
        Txt_BD_Appareil_DateAchatSource.Text = _Appareil_CREP_EnCours.date_source
        Txt_BD_Appareil_ActiviteAchat.Text = _Appareil_CREP_EnCours.activite_source
        Txt_BD_Appareil_Precision.Text = _Appareil_CREP_EnCours.precision_appareil
        Txt_BD_Appareil_NumAutorisationASN.Text = _Appareil_CREP_EnCours.ASN_num
        Txt_BD_Appareil_DateAutorisationASN.Text = _Appareil_CREP_EnCours.ASN_date
        Txt_BD_Appareil_DateFinValidite.Text = _Appareil_CREP_EnCours.ASN_fin_date
        Txt_BD_Appareil_TitulaireAutorisationASN.Text = _Appareil_CREP_EnCours.ASN_titulaire
        Txt_BD_Appareil_Etalon.Text = _Appareil_CREP_EnCours.Etalon
        Txt_AttestationPDF.Text = _Appareil_CREP_EnCours.Attestation
    End Sub

    ''' <summary>
    ''' Every text box is copied back as plain text, overwriting whatever the device held before.
    ''' Because _class is passed ByRef, the writes reach the form's field itself. The constructor's
    ''' caller sees them only if C_Donnees_Appareils_CREP is a reference type.
    ''' </summary>
    Private Sub Actualiser_class(ByRef _class As C_Donnees_Appareils_CREP)
        With _class
            .nom = Txt_BD_Appareil_Nom.Text
            .num_serie = Txt_BD_Appareil_NumSerie.Text
            .fabricant = Txt_BD_Appareil_Fabricant.Text
            .modele = Txt_BD_Appareil_Modele.Text
            .type_source = Txt_BD_Appareil_TypeSource.Text
            .date_source = Txt_BD_Appareil_DateAchatSource.Text
            .activite_source = Txt_BD_Appareil_ActiviteAchat.Text
            .precision_appareil = Txt_BD_Appareil_Precision.Text
            .ASN_num = Txt_BD_Appareil_NumAutorisationASN.Text
            .ASN_date = Txt_BD_Appareil_DateAutorisationASN.Text
            .ASN_fin_date = Txt_BD_Appareil_DateFinValidite.Text
            .ASN_titulaire = Txt_BD_Appareil_TitulaireAutorisationASN.Text
            .Etalon = Txt_BD_Appareil_Etalon.Text
            .Attestation = Txt_AttestationPDF.Text
        End With
    End Sub
    ''' <summary>
    ''' This button saves the current text into the device but leaves the form open and DialogResult
    ''' untouched, so the user can keep editing. Clicking it again simply overwrites the device with
    ''' the latest text.
    ''' </summary>
    Private Sub Btn_Valider_Click(sender As Object, e As EventArgs) Handles Btn_Valider.Click
        Actualiser_class(_Appareil_CREP_EnCours)
    End Sub

    Private Sub btn_plus_Attestation_attestation_pnl3_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub Btn_Supp_Attestation_pnl3_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub Btn_BD_Certif_Edit_CertifPDF_Pnl3_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' The values are written before the form closes, while the text boxes still hold the user's
    ''' input. DialogResult is set to OK so a caller using ShowDialog can tell this path apart.
    ''' Closing the form any other way still counts as not OK, even if Btn_Valider has already
    ''' written changes into the device.
    ''' </summary>
    Private Sub Btn_Valider_et_fermer_Click(sender As Object, e As System.EventArgs) Handles Btn_Valider_et_fermer.Click
        Actualiser_class(_Appareil_CREP_EnCours)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Btn_copier_pour_dupliquer_Click(sender As Object, e As EventArgs) Handles Btn_copier_pour_dupliquer.Click

    End Sub
End Class
End Namespace
