Namespace Param
Friend Class Frm_Type_Importation_Parametres
    Public Type_importation As C_Parametres_Importation
    Public Chemin_fichier_parametre As String
    Public Rep_extraction_parametres As String
    Public type_import_parametres_txt As String
    Public Automatique As Boolean


    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        ' Must follow InitializeComponent, which creates the controls. The language is read only
        ' here, so a later language change does not reach an open form.
        Traduction(Torlavo.Fonction_Communes.C_Langues_Logiciel.Langue_Programme)
        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().

    End Sub

    Sub Traduction(ByVal _Langue As Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel)

    End Sub

    Private Sub Frm_Activation_Load(sender As Object, e As EventArgs) Handles Me.Load


    End Sub

    Public Sub Lancer_Analyse_importation()

    End Sub

    Private Sub Btn_lancer_importation_Click(sender As Object, e As EventArgs) Handles Btn_lancer_importation.Click

    End Sub

    Private Sub Btn_lancer_importation_tr()


    End Sub

End Class
End Namespace
