Namespace Fonction_LDiag
Friend Class Frm_Information_importante

    Public Sub New(_Txt_Liste_des_mises_a_jour As String)

        ' Cet appel est nécessaire.

        InitializeComponent()

        ' Filled after InitializeComponent, because the text box does not exist before that call.
        Txt_Liste_des_mises_a_jour.Text = _Txt_Liste_des_mises_a_jour

    End Sub

    Public Sub Traduction(_Langue As Torlavo.Fonction_Communes.C_Langues_Logiciel.C_Langue_Logiciel)

        Try

            ' Libellé général
            Me.Label1.Text = _Langue.Information_Importante_1
            Me.Text = _Langue.Information_Importante_2

        Catch ex As Exception
            ' Traduction approximative en cas de probleme de chargement de la traduction!
        End Try
    End Sub


    Private Sub Frm_MAJ_disponibles_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' A failure inside Traduction keeps the captions already set; the rest stay as
            ' designed.
            Traduction(Global_CH_Langue)
        Catch ex As Exception

        End Try
    End Sub
End Class
End Namespace
