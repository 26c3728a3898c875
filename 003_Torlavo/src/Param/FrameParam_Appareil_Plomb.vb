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
    Private Sub FrameParam_LaboAmiante_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Actualiser_class(ByRef _class As C_Donnees_Appareils_CREP)
        With _class

        End With
    End Sub
    Private Sub Btn_Valider_Click(sender As Object, e As EventArgs) Handles Btn_Valider.Click

    End Sub

    Private Sub btn_plus_Attestation_attestation_pnl3_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub Btn_Supp_Attestation_pnl3_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub Btn_BD_Certif_Edit_CertifPDF_Pnl3_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub Btn_Valider_et_fermer_Click(sender As Object, e As System.EventArgs) Handles Btn_Valider_et_fermer.Click

    End Sub
    Private Sub Btn_copier_pour_dupliquer_Click(sender As Object, e As EventArgs) Handles Btn_copier_pour_dupliquer.Click

    End Sub
End Class
End Namespace
