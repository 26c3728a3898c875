Imports Torlavo.Fonction_LDiag

Namespace Torlavo.Fonction_Communes
''' <summary>
''' Asked in debug mode before a program builds its test arguments: the language of the program
''' and a client mode to add, applied on OK.
''' </summary>
Public Class Input_choix_Langue_et_mode_client
    Inherits Form

    Friend Cmb_Langue As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Top}
    Friend Cmb_Mode_client As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Dock = DockStyle.Top}
    Friend WithEvents Btn_Valider As New Button With {.Text = "OK", .Dock = DockStyle.Bottom}

    Public Sub New()
        ClientSize = New Size(300, 90)
        Controls.Add(Cmb_Mode_client)
        Controls.Add(Cmb_Langue)
        Controls.Add(Btn_Valider)
        Cmb_Langue.DataSource = [Enum].GetValues(GetType(C_Langues_Logiciel.C_Langue_Logiciel))
        Cmb_Langue.SelectedItem = C_Langues_Logiciel.Langue_Programme
        Cmb_Mode_client.DataSource = GetType(C_Mode_Client).GetFields().Select(Function(champ) champ.Name).ToList()
        AcceptButton = Btn_Valider
    End Sub

    Private Sub Btn_Valider_Click(sender As Object, e As EventArgs) Handles Btn_Valider.Click
        C_Langues_Logiciel.Langue_Programme = CType(Cmb_Langue.SelectedItem, C_Langues_Logiciel.C_Langue_Logiciel)
        Mdl_Modes.Mode_Clinet_specifiques_AddMode_Client(CStr(Cmb_Mode_client.SelectedItem))
        Close()
    End Sub
End Class
End Namespace
