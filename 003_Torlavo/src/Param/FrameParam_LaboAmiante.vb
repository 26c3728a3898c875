' Edits a lab record in a form: the record given to the constructor is kept in a field, Load
' copies its four fields into text boxes, and both validate buttons copy the boxes back through
' Actualiser_class, straight onto that held record.
Imports Torlavo.Virtualisation

Namespace Param
Class FrameParam_LaboAmiante

#Region "Definitions"

    'Virtualisation
    Dim _Liste_Donnees_Labo_Amiante As C_Donnees_Labo_Amiante 'OK

#End Region

#Region "Initialisation"

    ''' <summary>
    ''' ByRef only matters during this call; later edits reach the caller through the object the
    ''' field refers to.
    ''' </summary>
    Sub New(ByRef __Liste_Donnees_Labo_Amiante As C_Donnees_Labo_Amiante)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        _Liste_Donnees_Labo_Amiante = __Liste_Donnees_Labo_Amiante

    End Sub

    Sub Traduction(ByVal _Langue As Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel)

    End Sub

    Private Sub FrameParam_LaboAmiante_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The record handed in is shown as saved.
        Txt_BD_Labo_Amiante_Nom.Text = _Liste_Donnees_Labo_Amiante.nom
        Txt_BD_Labo_Amiante_CofraqSiret.Text = _Liste_Donnees_Labo_Amiante.COFRAQ
        Txt_BD_Labo_Amiante_Adresse.Text = _Liste_Donnees_Labo_Amiante.adresse
        Txt_BD_Labo_Amiante_CpVille.Text = _Liste_Donnees_Labo_Amiante.CP_VILLE
    End Sub

#End Region

#Region "Fonction base de donnéees"

    ''' <summary>
    ''' Overwrites all four fields with the current box text, empty strings included, with no
    ''' trimming or checks.
    ''' </summary>
    Private Sub Actualiser_class(ByRef _class As C_Donnees_Labo_Amiante)
        _class.nom = Txt_BD_Labo_Amiante_Nom.Text
        _class.COFRAQ = Txt_BD_Labo_Amiante_CofraqSiret.Text
        _class.adresse = Txt_BD_Labo_Amiante_Adresse.Text
        _class.CP_VILLE = Txt_BD_Labo_Amiante_CpVille.Text
    End Sub

#End Region

#Region "Fonctions interface graphique"

    ''' <summary>
    ''' Applies edits but keeps the form open; closing afterwards another way does not undo them.
    ''' </summary>
    Private Sub Btn_Valider_Click(sender As Object, e As EventArgs) Handles Btn_Valider.Click
        Actualiser_class(_Liste_Donnees_Labo_Amiante)
    End Sub


    ''' <summary>
    ''' DialogResult OK tells a ShowDialog caller the edits were confirmed.
    ''' </summary>
    Private Sub Btn_Valider_et_fermer_Click(sender As Object, e As EventArgs) Handles Btn_Valider_et_fermer.Click
        Actualiser_class(_Liste_Donnees_Labo_Amiante)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
#End Region

End Class
End Namespace
