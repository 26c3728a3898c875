' Edits a lab record's name, contact and coordinates the same way: Load fills three boxes from the
' record kept since construction, and either validate button writes them back into it.
Imports Torlavo.Virtualisation

Namespace Param
Class FrameParam_LaboCREP

#Region "Definitions"

    'Virtualisation
    Dim _Liste_Donnees_Labo_CREP As C_Donnees_Labo_CREP 'OK

#End Region

#Region "Initialisation"

    Sub New(ByRef __Liste_Donnees_Labo_CREP As C_Donnees_Labo_CREP)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        _Liste_Donnees_Labo_CREP = __Liste_Donnees_Labo_CREP

    End Sub

    Sub Traduction(ByVal _Langue As Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel)

    End Sub

    ''' <summary>
    ''' Handles MyBase.Load binds this to this form's own Load event whatever its name.
    ''' </summary>
    Private Sub FrameParam_LaboAmiante_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The record handed in is shown as saved.
        Txt_BD_Labo_CREP_Nom.Text = _Liste_Donnees_Labo_CREP.nom
        Txt_BD_Labo_CREP_Contcat.Text = _Liste_Donnees_Labo_CREP.contact
        Txt_BD_Labo_CREP_Adresse.Text = _Liste_Donnees_Labo_CREP.coordonnees
    End Sub

#End Region

#Region "Fonction base de donnéees"

    ''' <summary>
    ''' The Adresse box feeds coordonnees and the Contcat box feeds contact, mirroring Load.
    ''' </summary>
    Private Sub Actualiser_class(ByRef _class As C_Donnees_Labo_CREP)
        _class.nom = Txt_BD_Labo_CREP_Nom.Text
        _class.contact = Txt_BD_Labo_CREP_Contcat.Text
        _class.coordonnees = Txt_BD_Labo_CREP_Adresse.Text
    End Sub

#End Region

#Region "Fonctions interface graphique"

    ''' <summary>
    ''' Edits stay applied even if the form is later closed without confirming.
    ''' </summary>
    Private Sub Btn_Valider_Click(sender As Object, e As EventArgs) Handles Btn_Valider.Click
        Actualiser_class(_Liste_Donnees_Labo_CREP)
    End Sub


    ''' <summary>
    ''' DialogResult OK signals confirmation to a caller using ShowDialog.
    ''' </summary>
    Private Sub Btn_Valider_et_fermer_Click(sender As Object, e As EventArgs) Handles Btn_Valider_et_fermer.Click
        Actualiser_class(_Liste_Donnees_Labo_CREP)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
#End Region

End Class
End Namespace
